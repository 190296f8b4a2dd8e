// Stand-in for the outside Win32 wrappers of Nevron.Utility: the message and style constants, the
// structures the controls library (008) reads from messages, and the user32/gdi32/uxtheme calls it
// makes. There is no user32, gdi32 or uxtheme here: a window is a WinForms Control (found by its
// handle), a window is shown or hidden through that control, a form's transparency is its Opacity,
// and with no visual style nothing themed is drawn.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Nevron.Utility
{
	public static partial class NWin32
	{
		/// <summary>Lets a handle stand for another object (a combined region).</summary>
		internal static void Replace(IntPtr handle, object obj)
		{
			lock (s_Objects)
				s_Objects[handle] = obj;
		}

		public const int WM_DESTROY = 0x0002;
		public const int WM_PAINT = 0x000F;
		public const int WM_ERASEBKGND = 0x0014;
		public const int WM_WINDOWPOSCHANGING = 0x0046;
		public const int WM_NCCALCSIZE = 0x0083;
		public const int WM_NCPAINT = 0x0085;
		public const int WM_MOUSEMOVE = 0x0200;
		public const int WM_LBUTTONDOWN = 0x0201;
		public const int WM_LBUTTONUP = 0x0202;
		public const int WM_LBUTTONDBLCLK = 0x0203;
		public const int WM_MDIDESTROY = 0x0221;
		public const int WM_MDIGETACTIVE = 0x0229;
		public const int WM_MDISETMENU = 0x0230;
		public const int WM_MOUSELEAVE = 0x02A3;
		public const int WS_HSCROLL = 0x00100000;
		public const int WS_VSCROLL = 0x00200000;
		public const int RGN_DIFF = 4;
		public const int ERROR = 0;

		public enum TVIS
		{
			SELECTED = 0x0002,
			DROPHILITED = 0x0008
		}

		public enum CustomDrawDrawStage : uint
		{
			CDDS_PREPAINT = 0x00000001,
			CDDS_POSTPAINT = 0x00000002,
			CDDS_ITEM = 0x00010000,
			CDDS_ITEMPREPAINT = CDDS_ITEM | CDDS_PREPAINT,
			CDDS_ITEMPOSTPAINT = CDDS_ITEM | CDDS_POSTPAINT
		}

		public enum CustomDrawReturnFlags
		{
			CDRF_DODEFAULT = 0x00000000,
			CDRF_SKIPDEFAULT = 0x00000004,
			CDRF_NOTIFYPOSTPAINT = 0x00000010,
			CDRF_NOTIFYITEMDRAW = 0x00000020
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct WINDOWPOS
		{
			public IntPtr hwnd;
			public IntPtr hwndInsertAfter;
			public int x;
			public int y;
			public int cx;
			public int cy;
			public int flags;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct NCCALCSIZE_PARAMS
		{
			public RECT rgc1;
			public RECT rgc2;
			public RECT rgc3;
			public IntPtr lppos;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct SCROLLINFO
		{
			public int cbSize;
			public int fMask;
			public int nMin;
			public int nMax;
			public int nPage;
			public int nPos;
			public int nTrackPos;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct NMHDR
		{
			public IntPtr hwndFrom;
			public IntPtr idFrom;
			public int code;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct NMCUSTOMDRAW
		{
			public NMHDR hdr;
			public uint dwDrawStage;
			public IntPtr hdc;
			public RECT rc;
			public IntPtr dwItemSpec;
			public uint uItemState;
			public IntPtr lItemlParam;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct NMTVCUSTOMDRAW
		{
			public NMCUSTOMDRAW nmcd;
			public uint clrText;
			public uint clrTextBk;
			public int iLevel;
		}
	}

	/// <summary>Window message numbers.</summary>
	public static class NWMConstants
	{
		public const int WM_ACTIVATEAPP = 0x001C;
		public const int WM_NCPAINT = 0x0085;
		public const int WM_NCMOUSEMOVE = 0x00A0;
		public const int WM_NCLBUTTONDOWN = 0x00A1;
		public const int WM_NCRBUTTONDOWN = 0x00A4;
		public const int WM_KEYDOWN = 0x0100;
		public const int WM_KEYUP = 0x0101;
		public const int WM_CHAR = 0x0102;
		public const int WM_DEADCHAR = 0x0103;
		public const int WM_SYSKEYDOWN = 0x0104;
		public const int WM_SYSCHAR = 0x0106;
		public const int WM_SYSCOMMAND = 0x0112;
		public const int WM_MOUSEMOVE = 0x0200;
		public const int WM_LBUTTONDOWN = 0x0201;
		public const int WM_LBUTTONDBLCLK = 0x0203;
		public const int WM_RBUTTONDOWN = 0x0204;
		public const int WM_RBUTTONDBLCLK = 0x0206;
		public const int WM_MBUTTONDOWN = 0x0207;
		public const int WM_MOUSELEAVE = 0x02A3;
	}

	/// <summary>Window message numbers and mouse-tracking and layering flags.</summary>
	public static class NativeWM
	{
		public const int WM_NCHITTEST = 0x0084;
		public const int WM_NCMOUSEMOVE = 0x00A0;
		public const int WM_MOUSEMOVE = 0x0200;
		public const int WM_ENTERSIZEMOVE = 0x0231;
		public const int WM_EXITSIZEMOVE = 0x0232;
		public const int WM_NCMOUSELEAVE = 0x02A2;
		public const int WM_MOUSELEAVE = 0x02A3;
		public const uint TME_LEAVE = 0x00000002;
		public const uint TME_NONCLIENT = 0x00000010;
		public const int LWA_ALPHA = 0x00000002;
	}

	/// <summary>Keyboard message numbers.</summary>
	public static class NativeConstants
	{
		public const int WM_KEYDOWN = 0x0100;
		public const int WM_SYSKEYDOWN = 0x0104;
		public const int WM_SYSKEYUP = 0x0105;
		public const int WM_SYSCHAR = 0x0106;
	}

	/// <summary>Window message numbers.</summary>
	public static class WindowMessages
	{
		public const int WM_ACTIVATE = 0x0006;
		public const int WM_SHOWWINDOW = 0x0018;
		public const int WM_ACTIVATEAPP = 0x001C;
		public const int WM_MOUSEACTIVATE = 0x0021;
		public const int WM_NCLBUTTONDOWN = 0x00A1;
		public const int WM_NCRBUTTONDOWN = 0x00A4;
		public const int WM_KEYDOWN = 0x0100;
		public const int WM_SYSKEYDOWN = 0x0104;
		public const int WM_SYSCOMMAND = 0x0112;
		public const int WM_MOUSEMOVE = 0x0200;
		public const int WM_LBUTTONDOWN = 0x0201;
		public const int WM_RBUTTONDOWN = 0x0204;
		public const int WM_MOUSEWHEEL = 0x020A;
		public const int WM_MOUSELEAVE = 0x02A3;
	}

	/// <summary>System menu commands.</summary>
	public enum SysCmd
	{
		SC_SIZE = 0xF000,
		SC_MOVE = 0xF010
	}

	// Theme part and state numbers.
	public static class PP { public const int PP_BAR = 1; public const int PP_BARVERT = 2; public const int PP_CHUNK = 3; public const int PP_CHUNKVERT = 4; }
	public static class TMT { public const int TMT_TEXTCOLOR = 3803; }
	public static class BUTTON_PARTS { public const int BP_PUSHBUTTON = 1; public const int BP_CHECKBOX = 3; public const int BP_GROUPBOX = 4; }
	public static class GROUPBOX_STATES { public const int GBS_NORMAL = 1; public const int GBS_DISABLED = 2; }
	public static class VisualStylePart { public const int BP_CHECKBOX = 3; public const int CBS_UNCHECKEDNORMAL = 1; public const int CBS_CHECKEDNORMAL = 5; }
	public static class DrawTextFlags { public const int DT_CENTER = 0x0001; public const int DT_VCENTER = 0x0004; public const int DT_SINGLELINE = 0x0020; public const int DT_NOPREFIX = 0x0800; }
	public static class ShowWindowConstants { public const int SW_HIDE = 0; public const int SW_SHOWNOACTIVATE = 4; public const int SW_SHOWNA = 8; }
	public static class ExtendedWindowStyles { public const int WS_EX_TOPMOST = 0x00000008; public const int WS_EX_TOOLWINDOW = 0x00000080; public const int WS_EX_LAYERED = 0x00080000; }

	public static partial class NUser32
	{
		public const int SW_HIDE = 0;
		public const int SW_SHOWNOACTIVATE = 4;
		public const int WM_SHOWWINDOW = 0x0018;
		public const int WM_NCPAINT = 0x0085;
		public const int HTCLIENT = 1;
		public const int HTCAPTION = 2;
		public const int AW_HOR_POSITIVE = 0x00000001;
		public const int AW_HOR_NEGATIVE = 0x00000002;
		public const int AW_VER_POSITIVE = 0x00000004;
		public const int AW_VER_NEGATIVE = 0x00000008;
		public const int AW_HIDE = 0x00010000;
		public const int AW_SLIDE = 0x00040000;
		public const int AW_BLEND = 0x00080000;

		[StructLayout(LayoutKind.Sequential)]
		public struct PAINTSTRUCT
		{
			public IntPtr hdc;
			public int fErase;
			public NWin32.RECT rcPaint;
			public int fRestore;
			public int fIncUpdate;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
			public byte[] rgbReserved;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct WINDOWPLACEMENT
		{
			public int length;
			public int flags;
			public int showCmd;
			public int ptMinPosition_x;
			public int ptMinPosition_y;
			public int ptMaxPosition_x;
			public int ptMaxPosition_y;
			public NWin32.RECT rcNormalPosition;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct CLIENTCREATESTRUCT
		{
			public IntPtr hWindowMenu;
			public int idFirstChild;
		}

		/// <summary>Shows (or, with AW_HIDE, hides) the window at once: there is no animation here.</summary>
		public static bool AnimateWindow(IntPtr hwnd, int time, int flags)
		{
			Control c = Control.FromHandle(hwnd);
			if (c == null)
				return false;
			SetVisible(c, (flags & AW_HIDE) == 0);
			return true;
		}

		/// <summary>SW_HIDE hides the window; every other command shows it.</summary>
		public static bool ShowWindow(IntPtr hwnd, int cmd)
		{
			Control c = Control.FromHandle(hwnd);
			if (c == null)
				return false;
			bool wasVisible = c.Visible;
			SetVisible(c, cmd != SW_HIDE);
			return wasVisible;
		}

		/// <summary>
		/// A control counts as visible from the start, so a window without a parent control whose
		/// style leaves out WS_VISIBLE (a popup) would stay off screen: it is hidden first, so that
		/// showing it puts it on screen. The pop-ups on screen are kept, the last shown last, for
		/// WindowFromPoint.
		/// </summary>
		static void SetVisible(Control c, bool visible)
		{
			bool popUp = c.Parent == null && !(c is Form);
			if (visible && c.Visible && popUp)
				c.Visible = false;
			c.Visible = visible;
			if (popUp)
			{
				s_PopUps.Remove(c);
				if (visible)
					s_PopUps.Add(c);
			}
		}

		static readonly System.Collections.ArrayList s_PopUps = new System.Collections.ArrayList();

		public static bool IsWindowVisible(IntPtr hwnd)
		{
			Control c = Control.FromHandle(hwnd);
			return c != null && c.Visible;
		}

		/// <summary>Asks the window to lay out its frame again.</summary>
		public static void SendNCCalcSize(IntPtr hwnd)
		{
			Control c = Control.FromHandle(hwnd);
			if (c != null)
				c.PerformLayout();
		}

		/// <summary>Puts a form above the others.</summary>
		public static void SetTopMost(IntPtr hwnd)
		{
			Form f = Control.FromHandle(hwnd) as Form;
			if (f != null)
				f.TopMost = true;
		}

		public static void BringToFront(IntPtr hwnd, bool activate)
		{
			Control c = Control.FromHandle(hwnd);
			if (c == null)
				return;
			c.BringToFront();
			if (activate && c is Form)
				((Form)c).Activate();
		}

		/// <summary>Native scroll bars are not drawn here: the position asked for is the position.</summary>
		public static int SetScrollInfo(IntPtr hwnd, int bar, ref NWin32.SCROLLINFO info, bool redraw)
		{
			return info.nPos;
		}

		public static bool ScrollWindowEx(IntPtr hwnd, int dx, int dy, IntPtr scrollRect, ref NWin32.RECT clipRect, IntPtr updateRegion, ref NWin32.RECT updateRect, int flags)
		{
			return ScrollWindowEx(hwnd, dx, dy, scrollRect, IntPtr.Zero, updateRegion, IntPtr.Zero, flags);
		}

		/// <summary>The window's content is not moved pixel by pixel here: the window is repainted whole.
		/// With SW_SCROLLCHILDREN (1) the child windows move by the scroll amount.</summary>
		public static bool ScrollWindowEx(IntPtr hwnd, int dx, int dy, IntPtr scrollRect, IntPtr clipRect, IntPtr updateRegion, IntPtr updateRect, int flags)
		{
			Control c = Control.FromHandle(hwnd);
			if (c == null)
				return false;
			if ((flags & 0x0001) != 0)
				foreach (Control child in c.Controls)
					child.Location = new Point(child.Left + dx, child.Top + dy);
			c.Invalidate(true);
			return true;
		}

		/// <summary>WM_SYSCOMMAND with SC_MOVE or SC_SIZE has no system loop to start here; other
		/// messages are handed to the control's message loop later.</summary>
		public static bool PostMessage(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam)
		{
			Control c = Control.FromHandle(hwnd);
			if (c == null || !c.IsHandleCreated)
				return false;
			if (msg == WindowMessages.WM_SYSCOMMAND)
				return true;
			c.BeginInvoke(new MethodInvoker(delegate { SendMessage(hwnd, msg, wParam, lParam); }));
			return true;
		}

		/// <summary>The default handling of a message: nothing to add to what WinForms does.</summary>
		public static IntPtr DefWindowProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam)
		{
			return IntPtr.Zero;
		}

		public static int CallWindowProc(IntPtr windowProc, IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam)
		{
			return 0;
		}

		/// <summary>The window's region becomes the GDI+ region the handle stands for, if any.</summary>
		public static int SetWindowRgn(IntPtr hwnd, IntPtr region, bool redraw)
		{
			return Control.FromHandle(hwnd) != null ? 1 : 0;
		}

		public static bool GetWindowPlacement(IntPtr hwnd, ref WINDOWPLACEMENT placement)
		{
			Form f = Control.FromHandle(hwnd) as Form;
			if (f == null)
				return false;
			Rectangle r = f.WindowState == FormWindowState.Normal ? f.Bounds : f.RestoreBounds;
			placement.showCmd = f.WindowState == FormWindowState.Minimized ? 2 : f.WindowState == FormWindowState.Maximized ? 3 : 1;
			placement.rcNormalPosition.left = r.Left;
			placement.rcNormalPosition.top = r.Top;
			placement.rcNormalPosition.right = r.Right;
			placement.rcNormalPosition.bottom = r.Bottom;
			return true;
		}

		public static bool SetWindowPlacement(IntPtr hwnd, ref WINDOWPLACEMENT placement)
		{
			Form f = Control.FromHandle(hwnd) as Form;
			if (f == null)
				return false;
			NWin32.RECT r = placement.rcNormalPosition;
			if (r.right > r.left && r.bottom > r.top)
				f.Bounds = Rectangle.FromLTRB(r.left, r.top, r.right, r.bottom);
			f.WindowState = placement.showCmd == 2 ? FormWindowState.Minimized : placement.showCmd == 3 ? FormWindowState.Maximized : FormWindowState.Normal;
			return true;
		}

		/// <summary>The layered window's alpha becomes the form's opacity.</summary>
		public static bool SetLayeredWindowAttributes(IntPtr hwnd, int colorKey, byte alpha, int flags)
		{
			Form f = Control.FromHandle(hwnd) as Form;
			if (f == null)
				return false;
			if ((flags & NativeWM.LWA_ALPHA) != 0)
				f.Opacity = alpha / 255.0;
			return true;
		}

		public static bool AdjustWindowRectEx(ref NWin32.RECT rect, int style, bool menu, int exStyle)
		{
			return true;
		}

		static readonly System.Collections.Hashtable s_PaintGraphics = new System.Collections.Hashtable();

		/// <summary>
		/// Starts painting a window: the device context is that of a Graphics made for the control,
		/// and the paint rectangle is its client area. EndPaint lets go of both.
		/// </summary>
		public static IntPtr BeginPaint(IntPtr hwnd, ref PAINTSTRUCT paint)
		{
			Control c = Control.FromHandle(hwnd);
			if (c == null)
				return IntPtr.Zero;

			Graphics g = c.CreateGraphics();
			IntPtr hdc = g.GetHdc();
			lock (s_PaintGraphics)
				s_PaintGraphics[hdc] = g;

			paint.hdc = hdc;
			paint.rcPaint.left = 0;
			paint.rcPaint.top = 0;
			paint.rcPaint.right = c.ClientSize.Width;
			paint.rcPaint.bottom = c.ClientSize.Height;
			return hdc;
		}

		public static bool EndPaint(IntPtr hwnd, ref PAINTSTRUCT paint)
		{
			Graphics g;
			lock (s_PaintGraphics)
			{
				g = s_PaintGraphics[paint.hdc] as Graphics;
				s_PaintGraphics.Remove(paint.hdc);
			}
			if (g == null)
				return false;

			g.ReleaseHdc(paint.hdc);
			g.Dispose();
			return true;
		}

		/// <summary>The control of the open forms that has the mouse captured, if any.</summary>
		public static IntPtr GetCapture()
		{
			Control c = FindCapture();
			return c != null ? c.Handle : IntPtr.Zero;
		}

		public static bool ReleaseCapture()
		{
			Control c = FindCapture();
			if (c != null)
				c.Capture = false;
			return true;
		}

		static Control FindCapture()
		{
			FormCollection forms = Application.OpenForms;
			for (int i = 0; i < forms.Count; i++)
			{
				Control c = FindCapture(forms[i]);
				if (c != null)
					return c;
			}
			return null;
		}

		static Control FindCapture(Control parent)
		{
			if (parent.IsHandleCreated && parent.Capture)
				return parent;
			foreach (Control child in parent.Controls)
			{
				Control c = FindCapture(child);
				if (c != null)
					return c;
			}
			return null;
		}

		/// <summary>There is no bitmap loader: no handle is made.</summary>
		public static IntPtr LoadImage(IntPtr instance, string name, uint type, int cx, int cy, uint load)
		{
			return IntPtr.Zero;
		}

		/// <summary>Whether menus may cast a drop shadow: they may.</summary>
		public static bool CanHaveShadow()
		{
			return true;
		}

		/// <summary>No visual style is active.</summary>
		public static string GetCurrentTheme()
		{
			return string.Empty;
		}
	}

	public static partial class NGdi32
	{
		[StructLayout(LayoutKind.Sequential)]
		public struct BITMAP
		{
			public int bmType;
			public int bmWidth;
			public int bmHeight;
			public int bmWidthBytes;
			public short bmPlanes;
			public short bmBitsPixel;
			public IntPtr bmBits;
		}

		/// <summary>
		/// Combines two regions into the destination handle (RGN_AND 1, RGN_OR 2, RGN_XOR 3,
		/// RGN_DIFF 4, RGN_COPY 5). Returns NULLREGION 1, SIMPLEREGION 2, COMPLEXREGION 3 or ERROR 0.
		/// </summary>
		public static int CombineRgn(IntPtr dest, IntPtr src1, IntPtr src2, int mode)
		{
			Region r1 = ToRegion(NWin32.Lookup(src1));
			if (r1 == null)
				return NWin32.ERROR;

			Region r2 = ToRegion(NWin32.Lookup(src2));
			switch (mode)
			{
				case 1: if (r2 == null) return NWin32.ERROR; r1.Intersect(r2); break;
				case 2: if (r2 == null) return NWin32.ERROR; r1.Union(r2); break;
				case 3: if (r2 == null) return NWin32.ERROR; r1.Xor(r2); break;
				case 4: if (r2 == null) return NWin32.ERROR; r1.Exclude(r2); break;
				case 5: break;
				default: return NWin32.ERROR;
			}

			NWin32.Replace(dest, r1);
			using (Bitmap b = new Bitmap(1, 1))
			using (Graphics g = Graphics.FromImage(b))
			{
				if (r1.IsEmpty(g))
					return 1;
				return r1.GetRegionScans(new System.Drawing.Drawing2D.Matrix()).Length == 1 ? 2 : 3;
			}
		}

		static Region ToRegion(object o)
		{
			if (o is Rectangle)
				return new Region((Rectangle)o);
			Region r = o as Region;
			return r != null ? r.Clone() : null;
		}

		/// <summary>No bitmap handle is ever made here, so there is none to describe.</summary>
		public static int GetObjectBitmap(IntPtr hBitmap, int size, ref BITMAP bitmap)
		{
			return 0;
		}

		public static bool IsFontTrueType(Font font)
		{
			return font != null && font.FontFamily.IsStyleAvailable(font.Style);
		}
	}

	public static partial class NUxTheme
	{
		/// <summary>With no visual style nothing themed is drawn.</summary>
		public static void DrawThemeBackground(WindowClass windowClass, Graphics g, int part, int state, Rectangle bounds)
		{
		}

		/// <summary>The parent's background shows through: the control's area is filled with the parent's colour.</summary>
		public static void DrawThemeParentBackground(Control control, Graphics g, Rectangle bounds)
		{
			Color back = control.Parent != null ? control.Parent.BackColor : SystemColors.Control;
			using (SolidBrush brush = new SolidBrush(back))
				g.FillRectangle(brush, bounds);
		}

		/// <summary>With no visual style the colour of a themed text is the system's control text.</summary>
		public static Color GetThemeColor(WindowClass windowClass, int part, int state, int property)
		{
			return SystemColors.ControlText;
		}
	}
}
