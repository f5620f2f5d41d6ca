// Stand-in for the Windows shell's built-in autocomplete lists: ACListISF (the file system),
// ACLHistory (typed URL history) and ACLMRU (the Run dialog's most recently used list). Each
// reads the real data on this machine: the folders, or the values in the registry.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace QuabeTro.Windows.Forms.AutoComplete.Interop
{
	public abstract class ShellStringList : IACList, UCOMIEnumString
	{
		protected List<string> Items = new List<string>();
		int _position;

		public virtual void Expand(string pszExpand) { }

		public void Clone(out UCOMIEnumString ppenum) { throw new NotSupportedException(); }

		public int Next(int celt, string[] rgelt, out int pceltFetched)
		{
			pceltFetched = 0;
			while (pceltFetched < celt && _position < Items.Count)
				rgelt[pceltFetched++] = Items[_position++];
			return pceltFetched == celt ? 0 : 1;
		}

		public int Reset()
		{
			_position = 0;
			return 0;
		}

		/// <summary>
		/// Returns 0 even when fewer than celt items remained to skip, whereas a COM IEnumString
		/// returns S_FALSE (1) in that case.
		/// </summary>
		public int Skip(int celt)
		{
			_position = Math.Min(Items.Count, _position + celt);
			return 0;
		}

		protected static RegistryKey OpenUserKey(string name)
		{
			return Registry.CurrentUser.OpenSubKey(name);
		}
	}

	public class ACListISF : ShellStringList, IACList2
	{
		uint _options;

		/// <summary>
		/// The flags are only stored and never read, so the listing ignores them, unlike the
		/// shell's ACListISF, whose options change which items it lists.
		/// </summary>
		public void SetOptions(uint dwFlag) { _options = dwFlag; }

		public override void Expand(string pszExpand)
		{
			Items.Clear();
			Reset();
			if (Directory.Exists(pszExpand))
				Items.AddRange(Directory.GetFileSystemEntries(pszExpand));
		}
	}

	public class ACLHistory : ShellStringList
	{
		public ACLHistory()
		{
			using (RegistryKey key = OpenUserKey(@"Software\Microsoft\Internet Explorer\TypedURLs"))
				for (int i = 1; key != null && key.GetValue("url" + i) is string url; i++)
					Items.Add(url);
		}
	}

	public class ACLMRU : ShellStringList
	{
		public ACLMRU()
		{
			using (RegistryKey key = OpenUserKey(@"Software\Microsoft\Windows\CurrentVersion\Explorer\RunMRU"))
			{
				string order = key?.GetValue("MRUList") as string ?? "";
				foreach (char name in order)
					if (key.GetValue(name.ToString()) is string entry)
						Items.Add(entry.EndsWith(@"\1") ? entry.Substring(0, entry.Length - 2) : entry);
			}
		}
	}
}
