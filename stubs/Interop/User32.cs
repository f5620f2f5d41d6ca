// Managed part of the user32 stand-in (stubs/user32/user32.c): answers IsWindow, GetWindow,
// GetClassName and SendMessage from the Windows Forms controls behind the handles.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace QuabeTro.Windows.Forms.AutoComplete.Interop
{
	static class User32
	{
		const int GW_HWNDNEXT = 2, GW_CHILD = 5;
		const int LVM_GETEDITCONTROL = 0x1000 + 24, TVM_GETEDITCONTROL = 0x1100 + 15;

		delegate int IsWindowFn(IntPtr hwnd);
		delegate IntPtr GetWindowFn(IntPtr hwnd, int flags);
		delegate int GetClassNameFn(IntPtr hwnd, IntPtr buffer, int size);
		delegate int SendMessageFn(IntPtr hwnd, int msg, int wParam, int lParam);

		// Kept here so that the collector never frees what the native library calls.
		static readonly IsWindowFn IsWindowCallback = IsWindow;
		static readonly GetWindowFn GetWindowCallback = GetWindow;
		static readonly GetClassNameFn GetClassNameCallback = GetClassName;
		static readonly SendMessageFn SendMessageCallback = SendMessage;

		[DllImport("user32")]
		static extern void RegisterUser32Callbacks(IsWindowFn isWindow, GetWindowFn getWindow, GetClassNameFn getClassName, SendMessageFn sendMessage);

		internal static void Register()
		{
			RegisterUser32Callbacks(IsWindowCallback, GetWindowCallback, GetClassNameCallback, SendMessageCallback);
		}

		// All the children of a control, the implicit ones (such as a combo box's text box) included.
		static Control[] Children(Control control)
		{
			MethodInfo all = typeof(Control.ControlCollection).GetMethod("GetAllControls", BindingFlags.Instance | BindingFlags.NonPublic);
			return all == null ? new Control[0] : (Control[])all.Invoke(control.Controls, null);
		}

		static int IsWindow(IntPtr hwnd)
		{
			return Control.FromHandle(hwnd) != null ? 1 : 0;
		}

		static IntPtr GetWindow(IntPtr hwnd, int flags)
		{
			Control control = Control.FromHandle(hwnd);
			if (control == null) return IntPtr.Zero;
			if (flags == GW_CHILD)
			{
				Control[] children = Children(control);
				return children.Length > 0 ? children[0].Handle : IntPtr.Zero;
			}
			if (flags == GW_HWNDNEXT && control.Parent != null)
			{
				Control[] siblings = Children(control.Parent);
				int index = Array.IndexOf(siblings, control);
				return index >= 0 && index + 1 < siblings.Length ? siblings[index + 1].Handle : IntPtr.Zero;
			}
			return IntPtr.Zero;
		}

		static int GetClassName(IntPtr hwnd, IntPtr buffer, int size)
		{
			Control control = Control.FromHandle(hwnd);
			if (control == null || size <= 0) return 0;
			byte[] name = Encoding.UTF8.GetBytes(control is TextBox ? "Edit" : control.GetType().Name);
			int length = Math.Min(name.Length, size - 1);
			Marshal.Copy(name, 0, buffer, length);
			Marshal.WriteByte(buffer, length, 0);
			return length;
		}

		// The label editor of a ListView or TreeView is the text box somewhere inside it.
		static int SendMessage(IntPtr hwnd, int msg, int wParam, int lParam)
		{
			Control control = Control.FromHandle(hwnd);
			if (control == null || (msg != LVM_GETEDITCONTROL && msg != TVM_GETEDITCONTROL)) return 0;
			Stack<Control> pending = new Stack<Control>(Children(control));
			while (pending.Count > 0)
			{
				Control child = pending.Pop();
				if (child is TextBox) return child.Handle.ToInt32();
				foreach (Control grandchild in Children(child)) pending.Push(grandchild);
			}
			return 0;
		}
	}
}
