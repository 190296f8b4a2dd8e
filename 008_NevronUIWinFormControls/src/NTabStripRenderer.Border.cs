using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	public partial class NTabStripRenderer
	{
		/// <summary>
		/// Draws the strip's border: a line in the item border colour along the tabs' base edge
		/// (by the strip's TabAlign), from one end of the strip to the other.
		/// </summary>
		protected internal virtual void DrawBorder(Graphics g, Rectangle clientRect, Rectangle tabsRect)
		{
			NTabStrip strip = m_Parent as NTabStrip;
			TabAlign align = strip != null ? strip.TabAlign : TabAlign.Top;
			m_Pen.Color = m_Palette.m_ColorTable.m_ItemBorder.Color;
			switch (align)
			{
				case TabAlign.Top:
					g.DrawLine(m_Pen, clientRect.Left, tabsRect.Bottom - 1, clientRect.Right - 1, tabsRect.Bottom - 1);
					break;
				case TabAlign.Bottom:
					g.DrawLine(m_Pen, clientRect.Left, tabsRect.Top, clientRect.Right - 1, tabsRect.Top);
					break;
				case TabAlign.Left:
					g.DrawLine(m_Pen, tabsRect.Right - 1, clientRect.Top, tabsRect.Right - 1, clientRect.Bottom - 1);
					break;
				case TabAlign.Right:
					g.DrawLine(m_Pen, tabsRect.Left, clientRect.Top, tabsRect.Left, clientRect.Bottom - 1);
					break;
			}
		}

		/// <summary>
		/// Fills the area around a tab control's strip (outside the classic theme) with the
		/// control colour, so the strip and the page border meet.
		/// </summary>
		protected internal virtual void RenderScroller(Graphics g, Rectangle bounds, Rectangle tabsRect)
		{
			m_Brush.Color = m_Palette.m_ColorTable.m_Control.Color;
			g.FillRectangle(m_Brush, bounds);
		}
	}
}
