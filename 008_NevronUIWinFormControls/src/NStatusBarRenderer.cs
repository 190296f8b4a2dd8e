/*
 * Paints a status bar and its panels: the background, each panel's back color, image, text and
 * border, and the size gripper. Most drawing branches on the palette's blend style and on whether
 * XP theming is on. DrawPanel is the per-panel entry point and runs the image, text and border
 * steps in order. GetTextRect calls GetImageRect, so text is laid out beside the icon. The
 * inherited m_Brush and m_Pen are shared, and each is recolored before every fill or line.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm;
namespace Nevron.UI.WinForm.Controls
{
	#region NStatusBarRenderer
    /// <summary>
    /// NStatusBarRenderer renderer
    /// </summary>
	public class NStatusBarRenderer : NControlRenderer
	{
		#region Constructors
        /// <summary>
        /// Default constructor
        /// </summary>
		public NStatusBarRenderer(NStatusBar sb):
			base(sb)
		{
			// The shared text format uses near alignment and trims overflow with an ellipsis.
			m_sfText.Alignment = StringAlignment.Near;
			m_sfText.Trimming = StringTrimming.EllipsisCharacter;
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Overridden.
		/// </summary>
		protected internal override void DrawParentBackground(Graphics g)
		{
			
				NStatusBar statusBar = m_Parent as NStatusBar;
				if (statusBar == null)
					return;

				Rectangle clr = statusBar.ClientRectangle;
			
				// A non-Custom blend style fills the client area through FillDefault. A Custom
				// style clears it to the bar's own back color.
				if( m_Palette.BlendStyle != BlendStyle.Custom )
				    FillDefault(g, clr, 90);
			    else
			        g.Clear(statusBar.m_BackColor);				

			    // Theme drawing runs after the fill, so with theming on it paints over the fill
			    // above.
			    if( m_Palette.IsXPThemeEnabled )
			        NUxTheme.DrawThemeBackground(WindowClass.Status, g, 4, 1, clr);
        }
        /// <summary>
        /// Draws the specified panel with the specified graphics object
        /// </summary>
        protected internal virtual void DrawPanel(Graphics g, NStatusBarPanel panel)
        {
            // A panel that hosts a control draws nothing of its own and gets a border only when
            // separators are on.
            if (panel.m_Control != null)
            {
                if (panel.m_Parent != null && panel.m_Parent.Separators)
                    DrawPanelBorder(g, panel);
                return;
            }

            Rectangle r = panel.Bounds;
            // With theming on, the themed path draws the panel, and the back color, border and
            // non-themed drawing below are skipped.
            if (m_Palette.IsXPThemeEnabled)
            {
                // XP style, let NT do the rendering
                DrawPanelWinDef(g, panel);
                return;
            }
            NStatusBar statusBar = m_Parent as NStatusBar;
            if (statusBar == null)
                return;

            // Color.Empty means no panel back color, so the bar's background shows through.
            if (panel.m_BackColor != Color.Empty)
            {
                m_Brush.Color = panel.m_BackColor;
                g.FillRectangle(m_Brush, r);
            }
            if (panel.m_Control == null)
            {
                DrawPanelImage(g, panel);
                DrawPanelText(g, panel);
            }

            DrawPanelBorder(g, panel);
        }
        /// <summary>
        /// Draws the XP style of the panel with the specified graphics object
        /// </summary>
        protected internal virtual void DrawPanelWinDef(Graphics g, NStatusBarPanel panel)
        {
            NStatusBar statusBar = m_Parent as NStatusBar;
            if (statusBar == null)
                return;
            Rectangle r = panel.m_RectItem;

            int count = statusBar.Panels.Count;
         
            // The last panel gets no themed pane background.
            if (panel.Index < count - 1)
                // draw background and borders for panes
                NUxTheme.DrawThemeBackground(WindowClass.Status, g, 1, 1, r);

            if (panel.m_Control != null)
                return;
            DrawPanelText(g, panel);
         
            DrawPanelImage(g, panel);
        }
        /// <summary>
        /// Draws the gripper fof the specified statusbar with the specified graphics object
        /// </summary>
        protected internal virtual void DrawGripper(Graphics g)
        {
            NStatusBar statusBar = m_Parent as NStatusBar;
            if (statusBar == null)
                return;
            Rectangle r = statusBar.ClientRectangle;
            Rectangle ncr;

            GripperStyle gs;
            // For non-Custom styles, a Default gripper style becomes Resize, drawn as a 12x12 grip
            // inset 14 px from the right and bottom edges.
            if (m_Palette.BlendStyle != BlendStyle.Custom)
            {
                gs = statusBar.m_GripperStyle != GripperStyle.Default ? statusBar.m_GripperStyle : GripperStyle.Resize;
                ncr = new Rectangle(statusBar.Width - 14, r.Height - 14, 12, 12);
                NUIRenderer.DrawSizeGrip(g,
                    ncr,
                    m_Palette.m_ColorTable.m_Control.Color,
                    gs
                    );
                return;
            }
            // The themed grip is as wide as the theme part reports and fills the bar's full height
            // at its right edge.
            if (m_Palette.IsXPThemeEnabled)
            {
                Size grip = NUxTheme.GetThemePartSize(g, WindowClass.Status, 3, 1);
                ncr = new Rectangle(statusBar.Width - grip.Width, 0, grip.Width, r.Height);
                NUxTheme.DrawThemeBackground(WindowClass.Status, g, 3, 1, ncr);
                return;
            }

            // The 13 px strip is painted in the back color first, so the grip is drawn on a clean
            // area.
            ncr = new Rectangle(statusBar.Width - 13, 0, 13, r.Height);
            m_Brush.Color = statusBar.m_BackColor;
            g.FillRectangle(m_Brush, ncr);

            if (statusBar.m_GripperStyle == GripperStyle.Default)
                gs = !m_Palette.IsXPThemeEnabled ? GripperStyle.Dots2 : GripperStyle.Resize;
            else
                gs = statusBar.m_GripperStyle;

            ncr = new Rectangle(statusBar.Width - 13, r.Height - 12, 12, 12);
            NUIRenderer.DrawSizeGrip(g,
                    ncr,
                    m_Palette.m_ColorTable.m_Control.Color,
                    gs
                    );
        }
	    /// <summary>
		/// Overridable. Draws a panel border.
		/// </summary>
		protected internal virtual void DrawPanelBorder(Graphics g, NStatusBarPanel panel)
		{
			Rectangle r = panel.Bounds;
			// The width is cut by one so the right border edge falls inside the panel bounds.
			r.Width -= 1;
			
			NStatusBar statusBar = ((NStatusBar)m_Parent);
			// Without separators, each panel gets a 3D border in its own border style.
			if (!statusBar.Separators)
			{
				NUIRenderer.DrawBorder3D(g, r,
					panel.m_BorderStyle,
					m_Palette.m_ColorTable.m_Control.Color,
					m_Palette.m_ColorTable.m_ControlDark.Color);
				return;
			}

			// With separators, the last panel has none. The others get a divider along the right
			// of m_RectItem: a dark line at Right-1 and a light line at Right, offset by one pixel
			// vertically.
			if (panel.Index == statusBar.Panels.Count - 1)
				return;
			r = panel.m_RectItem;
			Color color = statusBar.BackColor;
			Color left = NColorHelper.LightLight(color);
			Color right = NColorHelper.Dark( color);
			
			// sizer border
			// vertical right
			m_Pen.Color = right;
			g.DrawLine(m_Pen, r.Right - 1, r.Top + 3, r.Right - 1, r.Bottom - 4);
			m_Pen.Color = left;
			g.DrawLine(m_Pen, r.Right, r.Top + 4, r.Right, r.Bottom - 3);
		}
		/// <summary>
		/// Overridable. Draws panel text.
		/// </summary>
		protected internal virtual void DrawPanelText(Graphics g, NStatusBarPanel panel)
		{
			if (panel.Text.Length == 0)
				return;

			Rectangle r = GetTextRect(panel);
			// Text is skipped when less than 10 px remains, for example after an icon takes space.
			if (r.Width < 10)
			    return;
			
			Color fg;

			// A disabled bar always uses the grayed control-text color, even if the panel has its
			// own fore color.
			if (panel.m_ForeColor != Color.Empty)
			    fg = m_Parent.Enabled ? panel.m_ForeColor
					: m_Palette.m_ColorTable.m_ControlText.GetGrayed(-60);
			else
				fg = m_Parent.Enabled ? m_Palette.m_ColorTable.m_ControlText.Color
					: m_Palette.m_ColorTable.m_ControlText.GetGrayed(-60);
			
			TextFormatFlags tff = TextFormatFlags.VerticalCenter
									| TextFormatFlags.EndEllipsis 
									| TextFormatFlags.SingleLine;
			
			NTextRenderer.DrawText(g, m_Parent.Font, r, panel.Text, fg, (int)tff);
		}
		/// <summary>
		/// Overridable. Draws panel image if it has one.
		/// </summary>
		protected internal virtual void DrawPanelImage(Graphics g, NStatusBarPanel panel)
		{
			NStatusBar statusBar = m_Parent as NStatusBar;
			if (statusBar == null)
				return;
			Image image = panel.GetImage();
			if (image == null)
				return;
			
			Rectangle r = GetImageRect(panel);
			NUIRenderer.DrawImage(g, image, r, !statusBar.Enabled, false);
			// When the panel has an Icon, the image from GetImage is disposed here after drawing.
			// Otherwise it is left alone.
			if (panel.Icon != null)
				image.Dispose();
		}
		/// <summary>
		/// Overridable. Gets the image rectangle for the panel.
		/// </summary>
		protected internal virtual Rectangle GetImageRect(NStatusBarPanel panel)
		{
			Image img = panel.GetImage();
			if (img == null)
				return Rectangle.Empty;
			// The image is only needed to test for presence, so it is disposed right away under
			// the same Icon rule.
			if (panel.Icon != null)
				img.Dispose();

			Rectangle r = panel.Bounds;
			Size s = panel.m_TextSize;
			int width = s.Width + 16;
			// The 16x16 icon is centered vertically, plus one pixel. For Bounds (0,0,100,22), top
			// = 0 + (22-16)/2 + 1 = 4.
			int top = r.Top + (r.Height - 16) / 2 + 1;
			Rectangle r1 = Rectangle.Empty;
			// The width is text width plus 16. With text 40 px wide (width 56) and zero padding,
			// Left gives x=3, Center gives x=(100-56)/2=22, and Right gives x=100-56-3=41.
			switch (panel.Alignment)
			{
				case HorizontalAlignment.Left:
					r1 = new Rectangle(r.Left + 3 + panel.m_Padding.Left,
							top, 16, 16);
					break;
				case HorizontalAlignment.Center:
					r1 = new Rectangle(r.Left
										+ (r.Width - width) / 2,
										top, 16, 16);
					break;
				case HorizontalAlignment.Right:
					r1 = new Rectangle(r.Right - width - 3
										- panel.m_Padding.Left,
										top, 16, 16);
					break;
			}
		    // This one-pixel inset bounds the clamp below: x is at least the inset left, and the
		    // width is at most 16 but no more than inset width minus 4.
		    r.Y += 1;
            r.X += 1;
            r.Width -= 1;
            r.Height -= 1;
			r1.X = Math.Max(r.Left, r1.Left);
			r1.Width = Math.Min(r.Width - 4, r1.Width);
			return r1;
		}
		/// <summary>
		/// Overridable. Gets panel's text rectangle.
		/// </summary>
		protected internal virtual Rectangle GetTextRect(NStatusBarPanel panel)
		{
			Rectangle r = panel.Bounds;
            r.Inflate(-2, 0);
            Rectangle textRect = r;
			Size s = panel.m_TextSize;
			Rectangle ir = GetImageRect(panel);
			// With an icon, the text starts at the icon's right edge and loses icon width plus 6.
			// Without one, it starts at the inflated left edge.
			int left = ir == Rectangle.Empty ? r.Left : ir.Right;
			int ext = ir == Rectangle.Empty ? 0 : ir.Width + 6;
			int g = panel.m_Padding.Left;
			switch (panel.Alignment)
			{
				case HorizontalAlignment.Left:
					left += g;
					r = new Rectangle(left, r.Top, r.Width - ext, r.Height);
					break;
				case HorizontalAlignment.Center:
					// Centering applies only without an icon. For Bounds width 100, inflated to
					// (2,0,96,22), and text 40 px wide, left = 2+(96-40)/2 = 30 and width = 96-28
					// = 68, which the inset below makes x=31, width=67.
					if (left == r.Left)
						left = r.Left + (r.Width - s.Width) / 2;
					r = new Rectangle(left, r.Top, r.Width - (left - r.Left), r.Height);
					break;
				case HorizontalAlignment.Right:
					// Right alignment without an icon ends the text 2 px short of the inflated
					// right edge, then shifts it left by the padding.
					if (left == r.Left)
						left = r.Right - s.Width - 2;
					left -= g;
					r = new Rectangle(left, r.Top, r.Width - ext, r.Height);
					break;
			}
            r.Y += 1;
            r.X += 1;
            r.Width -= 1;
            r.Height -= 1;

			// The result is clamped so it never starts left of the inflated bounds or is wider
			// than the panel.
			r.X = Math.Max(textRect.Left, r.Left);
			r.Width = Math.Min(panel.Width, r.Width);
			return r;
		}
		#endregion

		#region Fields
		// The format of the panels' text.
		internal StringFormat m_sfText = new StringFormat();
		#endregion
	}
	#endregion
}
