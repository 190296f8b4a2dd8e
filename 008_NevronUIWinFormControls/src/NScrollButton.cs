using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The button at the top or the bottom of a menu too tall for the screen: while the mouse
	/// rests on it, the menu's commands scroll towards it.
	/// </summary>
	[ToolboxItem(false)]
	internal class NScrollButton : Control
	{
		internal NScrollButton(NMenuWindow menu, Direction direction)
		{
			SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.Selectable, false);

			m_Menu = menu;
			m_Direction = direction;
			m_Timer = new Timer();
			m_Timer.Interval = 50;
			m_Timer.Tick += new EventHandler(OnTimerTick);
		}

		internal void SetEnabled(bool enabled)
		{
			Enabled = enabled;
			if (!enabled)
				m_Timer.Stop();
			Invalidate();
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			if (Enabled)
				m_Timer.Start();
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			m_Timer.Stop();
		}

		private void OnTimerTick(object sender, EventArgs e)
		{
			// The top button brings the commands above into view by moving all of them down.
			m_Menu.ScrollCommands(m_Direction == Direction.Top ? c_Step : -c_Step);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Rectangle r = ClientRectangle;
			Color color = Enabled ? ForeColor : SystemColors.GrayText;
			NUIRenderer.DrawArrow(e.Graphics, r, m_Direction, color, true);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
				m_Timer.Dispose();
			base.Dispose(disposing);
		}

		private const int c_Step = 8;

		internal NMenuWindow m_Menu;
		internal Direction m_Direction;
		internal Timer m_Timer;
	}
}
