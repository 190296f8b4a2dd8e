// Stand-in for more of the outside Win32 wrappers of Nevron.Utility, with the members the controls
// library (008) calls. As in UI/Win32.cs there is no user32 or shell32 here: a window is a WinForms
// Control, the thread's windows are the open forms, and the task bar is what the primary screen's
// working area leaves out of its bounds.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Nevron.Utility
{
	/// <summary>Called once per top-level window of a thread; returning false stops the walk.</summary>
	public delegate bool EnumThreadWindowsCallback(IntPtr hWnd, IntPtr lParam);

	/// <summary>A window procedure.</summary>
	public delegate int l1II1Il11(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam);

	public static partial class NWin32
	{
		[StructLayout(LayoutKind.Sequential)]
		public struct CWPSTRUCT
		{
			public IntPtr lParam;
			public IntPtr wParam;
			public int msg;
			public IntPtr hwnd;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct MOUSEHOOKSTRUCT
		{
			public POINT pt;
			public IntPtr hwnd;
			public int wHitTestCode;
			public IntPtr dwExtraInfo;
		}
	}

	public static partial class NUser32
	{
		public const int GWL_WNDPROC = -4;

		/// <summary>
		/// Puts a window procedure in place. WinForms windows here have no native procedure to
		/// replace, so none is replaced and no previous one is given back.
		/// </summary>
		public static IntPtr SetWindowLong(IntPtr hwnd, int index, l1II1Il11 windowProc)
		{
			return IntPtr.Zero;
		}

		/// <summary>
		/// Calls the callback for each open form (the top-level windows of the application's
		/// thread) until it returns false.
		/// </summary>
		public static bool EnumThreadWindows(int threadId, EnumThreadWindowsCallback callback, IntPtr lParam)
		{
			Form[] forms = new Form[Application.OpenForms.Count];
			for (int i = 0; i < forms.Length; i++)
				forms[i] = Application.OpenForms[i];
			foreach (Form form in forms)
			{
				if (!form.IsHandleCreated)
					continue;
				if (!callback(form.Handle, lParam))
					return false;
			}
			return true;
		}
	}

	public static class NShell32
	{
		public const int ABM_GETTASKBARPOS = 0x00000005;

		public const int ABE_LEFT = 0;
		public const int ABE_TOP = 1;
		public const int ABE_RIGHT = 2;
		public const int ABE_BOTTOM = 3;

		[StructLayout(LayoutKind.Sequential)]
		public struct APPBARDATA
		{
			public int cbSize;
			public IntPtr hWnd;
			public int uCallbackMessage;
			public int uEdge;
			public NWin32.RECT rc;
			public IntPtr lParam;
		}

		/// <summary>
		/// ABM_GETTASKBARPOS: the task bar is the strip of the primary screen that its working area
		/// leaves out; with none left out it is an empty strip along the bottom edge.
		/// </summary>
		public static IntPtr SHAppBarMessage(int message, ref APPBARDATA data)
		{
			if (message != ABM_GETTASKBARPOS)
				return IntPtr.Zero;

			Rectangle bounds = Screen.PrimaryScreen.Bounds;
			Rectangle work = Screen.PrimaryScreen.WorkingArea;
			Rectangle bar;
			int edge;

			if (work.Top > bounds.Top)
			{
				edge = ABE_TOP;
				bar = new Rectangle(bounds.Left, bounds.Top, bounds.Width, work.Top - bounds.Top);
			}
			else if (work.Left > bounds.Left)
			{
				edge = ABE_LEFT;
				bar = new Rectangle(bounds.Left, bounds.Top, work.Left - bounds.Left, bounds.Height);
			}
			else if (work.Right < bounds.Right)
			{
				edge = ABE_RIGHT;
				bar = new Rectangle(work.Right, bounds.Top, bounds.Right - work.Right, bounds.Height);
			}
			else
			{
				edge = ABE_BOTTOM;
				bar = new Rectangle(bounds.Left, work.Bottom, bounds.Width, bounds.Bottom - work.Bottom);
			}

			data.uEdge = edge;
			data.rc.left = bar.Left;
			data.rc.top = bar.Top;
			data.rc.right = bar.Right;
			data.rc.bottom = bar.Bottom;
			return new IntPtr(1);
		}

		/// <summary>
		/// The side of the screen the task bar is on.
		/// </summary>
		public static DockStyle GetTaskBarDockEdge()
		{
			APPBARDATA data = new APPBARDATA();
			data.cbSize = Marshal.SizeOf(data);
			SHAppBarMessage(ABM_GETTASKBARPOS, ref data);
			return GetTaskBarDockEdge(data.uEdge);
		}

		/// <summary>
		/// The side of the screen an ABE_ edge names.
		/// </summary>
		public static DockStyle GetTaskBarDockEdge(int edge)
		{
			switch (edge)
			{
				case ABE_LEFT: return DockStyle.Left;
				case ABE_TOP: return DockStyle.Top;
				case ABE_RIGHT: return DockStyle.Right;
				default: return DockStyle.Bottom;
			}
		}
	}
}
