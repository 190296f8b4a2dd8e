/*
 * Holds the Win32 constants and the shared scroll, border and palette state that the rest of
 * NUIPanel reads and writes. It also forwards the explicit INUIElementHost members to the base
 * Control. ForceScrollUpdate keeps the scroll fields in step, in a set order: it recomputes
 * m_ScrollSize, then the enabled flags and maximums, then passes SCROLLINFO to Windows.
 */
#region Using directives

using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.UI;

#endregion

namespace Nevron.UI.WinForm.Controls
{

	public partial class NUIPanel : NControl, INScrollableControl
	{
		#region Constants

		/// <summary>
		/// WndProc switches on these message values, and it sends WM_HSCROLL and WM_VSCROLL to
		/// OnWmScroll along with the matching NScrollInfo.
		/// </summary>
		private const int WM_SIZE				= 0x0005;
		private const int WM_NCCALCSIZE			= 0x0083;
		private const int WM_NCPAINT			= 0x0085;
		private const int WM_HSCROLL			= 0x0114;
		private const int WM_VSCROLL			= 0x0115;

		/// <summary>
		/// These are the low-word commands of a scroll message. For example, SB_PAGEDOWN adds
		/// m_nPage, and the result is then clamped between m_nMin and m_nMax-m_nPage+1.
		/// </summary>
		private const int SB_LINEUP				= 0;
		private const int SB_LINEDOWN			= 1;
		private const int SB_PAGEUP				= 2;
		private const int SB_PAGEDOWN			= 3;
		private const int SB_THUMBPOSITION		= 4;
		private const int SB_TOP				= 6;
		private const int SB_BOTTOM				= 7;

		private const int SB_HORZ				= 0;
		private const int SB_VERT				= 1;

		private const int SIF_ALL				= 0x17;

		/// <summary>
		/// ProcessScrollBarMessage ORs these together so that ScrollWindowEx moves the child
		/// windows and invalidates and erases the exposed strip.
		/// </summary>
		private const int SW_SCROLLCHILDREN		= 0x0001;
		private const int SW_INVALIDATE			= 0x0002;
		private const int SW_ERASE				= 0x0004;

		#endregion

		#region Fields

		internal NFillInfo						m_FillInfo;

		internal Size							m_ScrollMargin;
		internal Size							m_MinScrollSize;

		internal bool							m_bAutoScroll;

		internal NPadding						m_ClientPadding;

		[NonSerialized] internal NScrollInfo	m_HScroll;
		[NonSerialized] internal NScrollInfo	m_VScroll;

		/// <summary>
		/// UpdateScrollSize compares a new CalculateScrollSize result with this value to decide
		/// whether to call OnScrollSizeChanged.
		/// </summary>
		[NonSerialized] internal Size			m_ScrollSize;
		/// <summary>
		/// This offset is kept at zero or below. SetScrollInfo sets it to minus the position, so
		/// position 40 gives -40, which DisplayRectangle adds to X or Y.
		/// </summary>
		[NonSerialized] internal Size			m_ScrollPosition;
		/// <summary>
		/// OnResize stores the size here, and ComputeResizeScrollAmount scrolls content back by the
		/// growth since then.
		/// </summary>
		[NonSerialized] internal Size			m_OldSize;

		/// <summary>
		/// Once Dispose sets this, WndProc hands every message to DefWndProc.
		/// </summary>
		[ NonSerialized ] internal bool            m_bDisposed = false;
		[ NonSerialized ] internal bool            m_bScrollLocked;
		[ NonSerialized ] internal bool            m_bLayoutPending;

		#endregion

		#region Protected Fields

		[ NonSerialized ] internal NPalette         m_Palette;
		[ NonSerialized ] internal NControlBorder   m_Border;

		/// <summary>
		/// The element host.
		/// </summary>
		[ NonSerialized ] internal NScrollableElementHost  m_UIHost;
		/// <summary>
		/// The scroll bar renderer.
		/// </summary>
		[ NonSerialized ] internal NScrollBarElementRenderer m_ScrollBarRenderer;

		#endregion

		#region INUIElementHost Members

		/// <summary>
		/// The host interface gets plain Control behaviour through these base calls.
		/// </summary>
		void INUIElementHost.Update()
		{
			base.Update();
		}

		bool INUIElementHost.Focus()
		{
			return base.Focus();
		}

		Point INUIElementHost.PointToClient(Point c)
		{
			return base.PointToClient(c);
		}

		Point INUIElementHost.PointToScreen(Point c)
		{
			return base.PointToScreen(c);
		}

		Rectangle INUIElementHost.RectangleToScreen(Rectangle c)
		{
			return base.RectangleToScreen(c);
		}

		Rectangle INUIElementHost.RectangleToClient(Rectangle c)
		{
			return base.RectangleToClient(c);
		}

		Graphics INUIElementHost.CreateGraphics()
		{
			return base.CreateGraphics();
		}

		void INUIElementHost.PerformLayout()
		{
			base.PerformLayout();
		}

		bool INUIElementHost.Capture
		{
			get
			{
				return base.Capture;
			}
			set
			{
				base.Capture = value;
			}
		}

		Rectangle INUIElementHost.ClientRectangle
		{
			get
			{
				return base.ClientRectangle;
			}
		}

		bool INUIElementHost.ContainsFocus
		{
			get
			{
				return base.ContainsFocus;
			}
		}

		bool INUIElementHost.Enabled
		{
			get
			{
				return base.Enabled;
			}
			set
			{
				base.Enabled = value;
			}
		}

		bool INUIElementHost.CanFocus
		{
			get
			{
				return base.CanFocus;
			}
		}
		#endregion
	}
}
