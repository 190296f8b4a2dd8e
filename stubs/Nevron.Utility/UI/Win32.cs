// Stand-in for the outside Win32 wrappers of Nevron.Utility (NUser32, NGdi32, NWin32, NUxTheme, NHdcWrapper)
// and NMath, with the members Nevron.UI and Nevron.UI.WinForm call. There is no user32, gdi32 or uxtheme on
// this machine: a device context is a token for the GDI+ Graphics an NHdcWrapper was handed, a font handle a
// token for a GDI+ Font, a window handle a WinForms Control; each call works through those objects, and
// answers as no window would (zero, false, empty) where it is handed none of them.
using System;
using System.Collections;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Nevron.Utility
{
	public enum BkMode
	{
		TRANSPARENT = 1,
		OPAQUE = 2
	}

	public static partial class NMath
	{
		public static int Round(double value)
		{
			return (int)Math.Round(value);
		}
	}

	public static partial class NWin32
	{
		[StructLayout(LayoutKind.Sequential)]
		public struct RECT
		{
			public int left;
			public int top;
			public int right;
			public int bottom;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct POINT
		{
			public int x;
			public int y;
		}

		[Flags]
		public enum DrawTextFormatFlags
		{
			DT_TOP = 0x0,
			DT_LEFT = 0x0,
			DT_CENTER = 0x1,
			DT_RIGHT = 0x2,
			DT_VCENTER = 0x4,
			DT_BOTTOM = 0x8,
			DT_WORDBREAK = 0x10,
			DT_SINGLELINE = 0x20,
			DT_EXPANDTABS = 0x40,
			DT_TABSTOP = 0x80,
			DT_NOCLIP = 0x100,
			DT_EXTERNALLEADING = 0x200,
			DT_CALCRECT = 0x400,
			DT_NOPREFIX = 0x800,
			DT_INTERNAL = 0x1000,
			DT_EDITCONTROL = 0x2000,
			DT_PATH_ELLIPSIS = 0x4000,
			DT_END_ELLIPSIS = 0x8000,
			DT_MODIFYSTRING = 0x10000,
			DT_RTLREADING = 0x20000,
			DT_WORD_ELLIPSIS = 0x40000,
			DT_NOFULLWIDTHCHARBREAK = 0x80000,
			DT_HIDEPREFIX = 0x100000,
			DT_PREFIXONLY = 0x200000
		}

		// Handle tables: a handle is a token for the managed object it stands for.
		internal static IntPtr Register(object obj)
		{
			lock (s_Objects)
			{
				IntPtr handle = new IntPtr(++s_LastHandle);
				s_Objects[handle] = obj;
				return handle;
			}
		}

		internal static object Lookup(IntPtr handle)
		{
			lock (s_Objects)
				return s_Objects[handle];
		}

		internal static void Unregister(IntPtr handle)
		{
			lock (s_Objects)
				s_Objects.Remove(handle);
		}

		static readonly Hashtable s_Objects = new Hashtable();
		static long s_LastHandle = 0x10000;
	}

	/// <summary>A device context over a GDI+ Graphics: the font and text colour selected into it.</summary>
	internal class NDeviceContext
	{
		internal Graphics Graphics;
		internal IntPtr Font;
		internal Color TextColor = Color.Black;
		internal int BkMode = (int)Nevron.Utility.BkMode.OPAQUE;
	}

	/// <summary>Hands out a device context for a Graphics and releases it on Dispose.</summary>
	public partial class NHdcWrapper : IDisposable
	{
		public NHdcWrapper(Graphics graphics)
		{
			m_Graphics = graphics;
		}

		public IntPtr GetHdc()
		{
			if (m_Hdc == IntPtr.Zero)
			{
				NDeviceContext dc = new NDeviceContext();
				dc.Graphics = m_Graphics;
				m_Hdc = NWin32.Register(dc);
			}
			return m_Hdc;
		}

		public void Dispose()
		{
			if (m_Hdc != IntPtr.Zero)
				NWin32.Unregister(m_Hdc);
			m_Hdc = IntPtr.Zero;
		}

		readonly Graphics m_Graphics;
		IntPtr m_Hdc;
	}

	public static partial class NGdi32
	{
		public const int BS_PATTERN = 3;
		public const int SYSRGN = 4;

		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
		public class LOGFONT
		{
			public int lfHeight;
			public int lfWidth;
			public int lfEscapement;
			public int lfOrientation;
			public int lfWeight;
			public byte lfItalic;
			public byte lfUnderline;
			public byte lfStrikeOut;
			public byte lfCharSet;
			public byte lfOutPrecision;
			public byte lfClipPrecision;
			public byte lfQuality;
			public byte lfPitchAndFamily;
			[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
			public string lfFaceName;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct LOGBRUSH
		{
			public int lbStyle;
			public int lbColor;
			public uint lbHatch;
		}

		public static IntPtr CreateFontIndirect(LOGFONT lf)
		{
			FontStyle style = FontStyle.Regular;
			if (lf.lfWeight >= 600)
				style |= FontStyle.Bold;
			if (lf.lfItalic != 0)
				style |= FontStyle.Italic;
			if (lf.lfUnderline != 0)
				style |= FontStyle.Underline;
			if (lf.lfStrikeOut != 0)
				style |= FontStyle.Strikeout;
			float height = Math.Abs(lf.lfHeight);
			if (height == 0)
				height = 11;
			try
			{
				return NWin32.Register(new Font(string.IsNullOrEmpty(lf.lfFaceName) ? "Tahoma" : lf.lfFaceName, height, style, GraphicsUnit.Pixel));
			}
			catch (ArgumentException)
			{
				return IntPtr.Zero;
			}
		}

		/// <summary>A pattern brush needs a GDI bitmap; there is none here, so no brush is made.</summary>
		public static IntPtr CreateBrushIndirect(ref LOGBRUSH brush)
		{
			return IntPtr.Zero;
		}

		public static IntPtr CreateRectRgn(int left, int top, int right, int bottom)
		{
			return NWin32.Register(new Rectangle(left, top, right - left, bottom - top));
		}

		public static IntPtr CreateCompatibleDC(IntPtr hdc)
		{
			return IntPtr.Zero;
		}

		public static IntPtr CreateCompatibleBitmap(IntPtr hdc, int width, int height)
		{
			return IntPtr.Zero;
		}

		/// <summary>Selects a font into a device context and returns the one it held.</summary>
		public static IntPtr SelectObject(IntPtr hdc, IntPtr obj)
		{
			NDeviceContext dc = NWin32.Lookup(hdc) as NDeviceContext;
			if (dc == null || !(NWin32.Lookup(obj) is Font))
				return IntPtr.Zero;
			IntPtr old = dc.Font;
			dc.Font = obj;
			return old;
		}

		public static bool DeleteObject(IntPtr obj)
		{
			object o = NWin32.Lookup(obj);
			if (o == null)
				return false;
			NWin32.Unregister(obj);
			IDisposable d = o as IDisposable;
			if (d != null)
				d.Dispose();
			return true;
		}

		public static bool DeleteDC(IntPtr hdc)
		{
			return false;
		}

		public static int SetBkMode(IntPtr hdc, int mode)
		{
			NDeviceContext dc = NWin32.Lookup(hdc) as NDeviceContext;
			if (dc == null)
				return 0;
			int old = dc.BkMode;
			dc.BkMode = mode;
			return old;
		}

		public static int SetTextColor(IntPtr hdc, int color)
		{
			NDeviceContext dc = NWin32.Lookup(hdc) as NDeviceContext;
			if (dc == null)
				return -1;
			int old = ColorTranslator.ToWin32(dc.TextColor);
			dc.TextColor = ColorTranslator.FromWin32(color);
			return old;
		}

		public static int GetClipBox(IntPtr hdc, ref NWin32.RECT rect)
		{
			return 0;
		}

		public static int SelectClipRgn(IntPtr hdc, IntPtr region)
		{
			return 0;
		}

		public static bool PatBlt(IntPtr hdc, int x, int y, int width, int height, uint rop)
		{
			return false;
		}

		public static bool BitBlt(IntPtr hdcDest, int x, int y, int width, int height, IntPtr hdcSrc, int xSrc, int ySrc, uint rop)
		{
			return false;
		}

		/// <summary>The system region of a device context, in screen coordinates. There are no window DCs here: GetDC
		/// and GetWindowDC hand out the zero DC, the screen's, whose region is the whole screen (which window shows
		/// at a point, WindowFromPoint tells). A Graphics' DC has no system region.</summary>
		public static int GetRandomRgn(IntPtr hdc, IntPtr region, int which)
		{
			if (hdc != IntPtr.Zero || NWin32.Lookup(region) == null)
				return 0;
			NWin32.Replace(region, SystemInformation.VirtualScreen);
			return 1;
		}

		public static bool PointInRegion(IntPtr region, Point pt)
		{
			object r = NWin32.Lookup(region);
			return r is Rectangle && ((Rectangle)r).Contains(pt);
		}
	}

	public static partial class NUser32
	{
		public const int GWL_STYLE = -16;
		public const int WS_VISIBLE = 0x10000000;
		public const int WS_VSCROLL = 0x00200000;
		public const int WS_HSCROLL = 0x00100000;
		public const int WM_SETREDRAW = 0x000B;
		public const int WM_NCACTIVATE = 0x0086;
		public const int WM_CONTEXTMENU = 0x007B;
		public const int WM_PRINT = 0x0317;
		public const int PRF_NONCLIENT = 0x02;
		public const int PRF_CLIENT = 0x04;
		public const int PRF_CHILDREN = 0x10;

		[StructLayout(LayoutKind.Sequential)]
		public struct TRACKMOUSEEVENT
		{
			public int cbSize;
			public uint dwFlags;
			public IntPtr hwndTrack;
			public int dwHoverTime;
		}

		public static int RGB(int r, int g, int b)
		{
			return r | (g << 8) | (b << 16);
		}

		public static int LoWord(IntPtr value)
		{
			return unchecked((short)(long)value);
		}

		public static int HiWord(IntPtr value)
		{
			return unchecked((short)((long)value >> 16));
		}

		static Control FromHandle(IntPtr hwnd)
		{
			return hwnd == IntPtr.Zero ? null : Control.FromHandle(hwnd);
		}

		/// <summary>Draws (or with DT_CALCRECT measures) text with the font and colour selected into the context.</summary>
		public static int DrawText(IntPtr hdc, string text, int length, ref NWin32.RECT rect, int format)
		{
			NDeviceContext dc = NWin32.Lookup(hdc) as NDeviceContext;
			Font font = dc == null ? null : NWin32.Lookup(dc.Font) as Font;
			if (dc == null || font == null || text == null)
				return 0;
			if (length >= 0 && length < text.Length)
				text = text.Substring(0, length);
			TextFormatFlags flags = (TextFormatFlags)format & ~(TextFormatFlags)NWin32.DrawTextFormatFlags.DT_CALCRECT;
			Rectangle bounds = Rectangle.FromLTRB(rect.left, rect.top, rect.right, rect.bottom);
			if ((format & (int)NWin32.DrawTextFormatFlags.DT_CALCRECT) != 0)
			{
				Size proposed = new Size(bounds.Width > 0 ? bounds.Width : int.MaxValue, int.MaxValue);
				Size size = TextRenderer.MeasureText(dc.Graphics, text, font, proposed, flags);
				rect.right = rect.left + size.Width;
				rect.bottom = rect.top + size.Height;
				return size.Height;
			}
			TextRenderer.DrawText(dc.Graphics, text, font, bounds, dc.TextColor, flags);
			return font.Height;
		}

		public static int SendMessage(IntPtr hwnd, int msg, int wParam, int lParam)
		{
			return SendMessage(hwnd, msg, new IntPtr(wParam), new IntPtr(lParam)).ToInt32();
		}

		/// <summary>WM_PRINT draws the window into the Graphics behind the device context; the MDI client's messages are
		/// done as in Controls/Win32.Mdi.cs; other messages go unanswered.</summary>
		public static IntPtr SendMessage(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam)
		{
			Control c = FromHandle(hwnd);
			if (c != null && IsMdiMessage(msg))
				return SendMdiMessage(c, msg, wParam, lParam);
			if (c == null || msg != WM_PRINT)
				return IntPtr.Zero;
			NDeviceContext dc = NWin32.Lookup(wParam) as NDeviceContext;
			if (dc == null || c.Width <= 0 || c.Height <= 0)
				return IntPtr.Zero;
			using (Bitmap bmp = new Bitmap(c.Width, c.Height))
			{
				c.DrawToBitmap(bmp, new Rectangle(0, 0, c.Width, c.Height));
				dc.Graphics.DrawImage(bmp, 0, 0);
			}
			return IntPtr.Zero;
		}

		public static IntPtr GetDC(IntPtr hwnd)
		{
			return IntPtr.Zero;
		}

		public static IntPtr GetWindowDC(IntPtr hwnd)
		{
			return IntPtr.Zero;
		}

		public static int ReleaseDC(IntPtr hwnd, IntPtr hdc)
		{
			return 0;
		}

		public static int GetWindowLong(IntPtr hwnd, int index)
		{
			Control c = FromHandle(hwnd);
			if (c == null || index != GWL_STYLE)
				return 0;
			int style = c.Visible ? WS_VISIBLE : 0;
			ScrollableControl sc = c as ScrollableControl;
			if (sc != null && sc.HorizontalScroll.Visible)
				style |= WS_HSCROLL;
			if (sc != null && sc.VerticalScroll.Visible)
				style |= WS_VSCROLL;
			return style;
		}

		/// <summary>Of the style bits only WS_VISIBLE can be set here: it shows or hides the control.</summary>
		public static int SetWindowLong(IntPtr hwnd, int index, IntPtr value)
		{
			int old = GetWindowLong(hwnd, index);
			Control c = FromHandle(hwnd);
			if (c != null && index == GWL_STYLE)
				c.Visible = (value.ToInt64() & WS_VISIBLE) != 0;
			return old;
		}

		public static IntPtr GetParent(IntPtr hwnd)
		{
			Control c = FromHandle(hwnd);
			return (c == null || c.Parent == null) ? IntPtr.Zero : c.Parent.Handle;
		}

		public static IntPtr GetFocus()
		{
			foreach (Form form in Application.OpenForms)
			{
				Control c = form;
				while (c != null && c.ContainsFocus && !c.Focused)
				{
					Control next = null;
					foreach (Control child in c.Controls)
					{
						if (child.ContainsFocus)
							next = child;
					}
					c = next;
				}
				if (c != null && c.Focused)
					return c.Handle;
			}
			return IntPtr.Zero;
		}

		/// <summary>The window under the point: of the pop-ups shown here (ShowWindow, AnimateWindow; the last on top) and
		/// the open forms, the first visible one there, then its child there, as deep as they go.</summary>
		public static IntPtr WindowFromPoint(NWin32.POINT pt)
		{
			Point p = new Point(pt.x, pt.y);
			ArrayList windows = new ArrayList(s_PopUps);
			windows.Reverse();
			windows.AddRange(Application.OpenForms);
			foreach (Control window in windows)
			{
				if (!window.IsHandleCreated || !window.Visible || !window.Bounds.Contains(p))
					continue;
				Control c = window;
				while (true)
				{
					Control child = c.GetChildAtPoint(c.PointToClient(p), GetChildAtPointSkip.Invisible);
					if (child == null)
						return c.Handle;
					c = child;
				}
			}
			return IntPtr.Zero;
		}

		public static int MapWindowPoints(IntPtr from, IntPtr to, ref NWin32.RECT rect, int count)
		{
			Point offset = Point.Empty;
			Control cFrom = FromHandle(from);
			Control cTo = FromHandle(to);
			if (cFrom != null)
				offset = cFrom.PointToScreen(offset);
			if (cTo != null)
				offset = cTo.PointToClient(offset);
			rect.left += offset.X;
			rect.top += offset.Y;
			if (count > 1)
			{
				rect.right += offset.X;
				rect.bottom += offset.Y;
			}
			return 0;
		}

		public static bool GetWindowRect(IntPtr hwnd, ref NWin32.RECT rect)
		{
			Control c = FromHandle(hwnd);
			if (c == null)
				return false;
			Rectangle r = c.Parent == null ? c.Bounds : c.Parent.RectangleToScreen(c.Bounds);
			rect.left = r.Left;
			rect.top = r.Top;
			rect.right = r.Right;
			rect.bottom = r.Bottom;
			return true;
		}

		public static bool GetClientRect(IntPtr hwnd, ref NWin32.RECT rect)
		{
			Control c = FromHandle(hwnd);
			if (c == null)
				return false;
			rect.left = 0;
			rect.top = 0;
			rect.right = c.ClientSize.Width;
			rect.bottom = c.ClientSize.Height;
			return true;
		}

		/// <summary>No update region is kept for a window here.</summary>
		public static bool GetUpdateRect(IntPtr hwnd, out NWin32.RECT rect, bool erase)
		{
			rect = new NWin32.RECT();
			return false;
		}

		/// <summary>The WinForms controls raise MouseLeave/MouseHover themselves; no tracking is set up.</summary>
		public static bool TrackMouseEvent(ref TRACKMOUSEEVENT e)
		{
			return false;
		}
	}

	/// <summary>The visual-style window classes whose part sizes are asked for.</summary>
	public enum WindowClass
	{
		Button,
		ScrollBar,
		ToolBar,
		Status, ExplorerBar, ExplorerExplorerBar, Rebar, ProgressBar, Indicator, Trackbar, Tab, Spin, Combobox,
		BUTTON = Button, Scrollbar = ScrollBar, TOOLBAR = ToolBar, TAB = Tab, Combo = Combobox
	}

	public static partial class NUxTheme
	{
		/// <summary>With no visual style there is no themed part, so it has no size.</summary>
		public static Size GetThemePartSize(Graphics g, WindowClass windowClass, int part, int state)
		{
			return Size.Empty;
		}

		/// <summary>No visual style is active.</summary>
		public static string SystemThemeName
		{
			get { return string.Empty; }
		}
	}
}
