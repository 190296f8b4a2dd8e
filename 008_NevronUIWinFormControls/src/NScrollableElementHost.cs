using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Hosts the scroll bar elements of a scrollable control in its non-client area: it keeps them
	/// in step with the control's scroll state and turns their value requests into scrolls.
	/// </summary>
	internal abstract class NScrollableElementHost : INTimerCallBack
	{
		const int WM_NCMOUSEMOVE = 0x00A0;
		const int WM_NCLBUTTONDOWN = 0x00A1;
		const int WM_NCLBUTTONUP = 0x00A2;

		internal Control m_Owner;
		internal IntPtr m_hWnd;
		internal NControlBorder m_Border;
		internal NScrollBarElement m_HScrollBar;
		internal NScrollBarElement m_VScrollBar;

		protected NScrollableElementHost(Control owner, NControlBorder border)
		{
			m_Owner = owner;
			m_Border = border;
			m_HScrollBar = new NHScrollBarElement();
			m_VScrollBar = new NVScrollBarElement();
			m_HScrollBar.Visible = false;
			m_VScrollBar.Visible = false;
			m_HScrollBar.ValueUpdateRequested += new NValueUpdateEventHandler(OnHScrollRequested);
			m_VScrollBar.ValueUpdateRequested += new NValueUpdateEventHandler(OnVScrollRequested);
		}

		/// <summary>The scroll state of the owner for each bar.</summary>
		protected abstract NScrollInfo GetScrollInfo(Orientation orientation);

		/// <summary>Scrolls the owner to the position a bar asks for.</summary>
		protected abstract void ScrollTo(Orientation orientation, int pos);

		/// <summary>
		/// Brings the bars in step with the owner's scroll state and repaints the owner.
		/// </summary>
		internal virtual void OnInvalidateRequested()
		{
			// The bars sit in the non-client area, below and beside the client rectangle.
			Rectangle client = m_Owner.ClientRectangle;
			m_HScrollBar.Bounds = new Rectangle(client.Left, client.Bottom, client.Width, SystemInformation.HorizontalScrollBarHeight);
			m_VScrollBar.Bounds = new Rectangle(client.Right, client.Top, SystemInformation.VerticalScrollBarWidth, client.Height);

			Sync(m_HScrollBar, GetScrollInfo(Orientation.Horizontal));
			Sync(m_VScrollBar, GetScrollInfo(Orientation.Vertical));

			if (m_hWnd != IntPtr.Zero)
				m_Owner.Invalidate();
		}

		/// <summary>
		/// A left button press or a move over a shown bar is the bar's: the host takes it.
		/// </summary>
		internal virtual bool ProcessMessage(ref Message m)
		{
			if (m.Msg != WM_NCLBUTTONDOWN && m.Msg != WM_NCMOUSEMOVE && m.Msg != WM_NCLBUTTONUP)
				return false;

			Point pt = m_Owner.PointToClient(new Point(NUser32.LoWord(m.LParam), NUser32.HiWord(m.LParam)));
			NScrollBarElement bar = HitBar(pt);
			if (bar == null)
				return false;

			NMouseEventArgs e = new NMouseEventArgs(new MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0));
			INMouseInputElement input = bar;
			if (m.Msg == WM_NCLBUTTONDOWN)
				input.OnMouseDown(e);
			else if (m.Msg == WM_NCLBUTTONUP)
				input.OnMouseUp(e);
			else
				input.OnMouseMove(e);
			return true;
		}

		public void OnTimerTick(object sender, EventArgs e)
		{
			OnInvalidateRequested();
		}

		NScrollBarElement HitBar(Point pt)
		{
			if (m_HScrollBar.Visible && m_HScrollBar.Bounds.Contains(pt))
				return m_HScrollBar;
			if (m_VScrollBar.Visible && m_VScrollBar.Bounds.Contains(pt))
				return m_VScrollBar;
			return null;
		}

		static void Sync(NScrollBarElement bar, NScrollInfo si)
		{
			bar.Visible = si.IsVisible();
			if (!bar.Visible)
				return;
			bar.Minimum = si.m_nMin;
			// The scroll info's maximum is inclusive (last position nMax - nPage + 1); the
			// element's top value is Maximum - LargeChange.
			bar.Maximum = si.m_nMax + 1;
			bar.LargeChange = Math.Max(1, si.m_nPage);
			bar.Value = si.m_nPos;
		}

		void OnHScrollRequested(object sender, NValueUpdateEventArgs e)
		{
			ScrollTo(Orientation.Horizontal, e.NewValue);
		}

		void OnVScrollRequested(object sender, NValueUpdateEventArgs e)
		{
			ScrollTo(Orientation.Vertical, e.NewValue);
		}
	}

	public partial class NUIPanel
	{
		/// <summary>The panel's element host: its scroll state and its own scroll handling.</summary>
		internal class NUIPanelElementHost : NScrollableElementHost
		{
			NUIPanel m_Panel;

			internal NUIPanelElementHost(NUIPanel panel) : base(panel, panel.m_Border)
			{
				m_Panel = panel;
			}

			protected override NScrollInfo GetScrollInfo(Orientation orientation)
			{
				return orientation == Orientation.Horizontal ? m_Panel.m_HScroll : m_Panel.m_VScroll;
			}

			/// <summary>Goes the way of the window's own scroll message, as a thumb position.</summary>
			protected override void ScrollTo(Orientation orientation, int pos)
			{
				Message m = Message.Create(m_hWnd, orientation == Orientation.Horizontal ? WM_HSCROLL : WM_VSCROLL,
					new IntPtr((pos << 16) | SB_THUMBPOSITION), IntPtr.Zero);
				m_Panel.OnWmScroll(ref m, GetScrollInfo(orientation));
			}
		}
	}
}
