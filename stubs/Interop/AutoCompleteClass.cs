// Stand-in for the Windows shell's COM autocomplete object (IAutoComplete2). It hands the work
// on to the TextBox autocomplete of Windows Forms: the edit control behind the handle is given
// the strings of the list as its custom source, and the options as its autocomplete mode.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace QuabeTro.Windows.Forms.AutoComplete.Interop
{
	public class AutoCompleteClass
	{
		const uint AutoSuggest = 0x1, AutoAppend = 0x2;

		// One live attachment per edit box: a later Init on the same box replaces the earlier one.
		static readonly Dictionary<TextBox, AutoCompleteClass> Attached = new Dictionary<TextBox, AutoCompleteClass>();

		TextBox _box;
		Control _parent;
		object _list;
		uint _options;
		bool _enabled = true;
		string _expanded;

		static AutoCompleteClass()
		{
			User32.Register();
		}

		public void Init(IntPtr hwndEdit, object list, string regKeyPath, string quickComplete)
		{
			TextBox box = Control.FromHandle(hwndEdit) as TextBox;
			if (box == null)
				throw new ArgumentException("The handle is not an edit control.", nameof(hwndEdit));
			if (Attached.TryGetValue(box, out AutoCompleteClass earlier))
				earlier.Detach();
			Attached[box] = this;
			_box = box;
			_list = list;
			_box.GotFocus += OnGotFocus;
			// The inner edit of a combo box or grid gets no focus of its own: its owner does.
			_parent = box.Parent;
			if (_parent != null) _parent.GotFocus += OnGotFocus;
			_box.TextChanged += OnTextChanged;
			_box.Disposed += OnDisposed;
			_box.AutoCompleteSource = AutoCompleteSource.CustomSource;
			Fill();
			Apply();
		}

		public void SetOptions(uint dwFlag)
		{
			_options = dwFlag;
			Apply();
		}

		public void Enable(int fEnable)
		{
			_enabled = fEnable != 0;
			Apply();
		}

		void Apply()
		{
			if (_box == null) return;
			AutoCompleteMode mode = AutoCompleteMode.None;
			if (_enabled)
			{
				bool suggest = (_options & AutoSuggest) != 0, append = (_options & AutoAppend) != 0;
				mode = suggest && append ? AutoCompleteMode.SuggestAppend
					: suggest ? AutoCompleteMode.Suggest
					: append ? AutoCompleteMode.Append : AutoCompleteMode.None;
			}
			_box.AutoCompleteMode = mode;
		}

		// Reads the list from its start: Reset, then Next until it returns non-zero or fetches
		// nothing; only the fetched count tells how many strings came back.
		void Fill()
		{
			AutoCompleteStringCollection strings = new AutoCompleteStringCollection();
			if (_list is UCOMIEnumString enumerator)
			{
				string[] one = new string[1];
				enumerator.Reset();
				while (enumerator.Next(1, one, out int fetched) == 0 && fetched == 1)
					strings.Add(one[0]);
			}
			_box.AutoCompleteCustomSource = strings;
		}

		void OnGotFocus(object sender, EventArgs e)
		{
			Fill();
		}

		// An expandable list is asked for the items of the folder that the typed text names.
		void OnTextChanged(object sender, EventArgs e)
		{
			if (!(_list is IACList list)) return;
			string text = _box.Text;
			int slash = text.LastIndexOfAny(new[] { '\\', '/' });
			string folder = slash < 0 ? "" : text.Substring(0, slash + 1);
			if (folder.Length == 0 || folder == _expanded) return;
			_expanded = folder;
			list.Expand(folder);
			Fill();
		}

		void OnDisposed(object sender, EventArgs e)
		{
			Detach();
		}

		void Detach()
		{
			if (_box == null) return;
			_box.GotFocus -= OnGotFocus;
			if (_parent != null) _parent.GotFocus -= OnGotFocus;
			_box.TextChanged -= OnTextChanged;
			_box.Disposed -= OnDisposed;
			if (Attached.TryGetValue(_box, out AutoCompleteClass current) && current == this)
				Attached.Remove(_box);
			_box = null;
		}
	}
}
