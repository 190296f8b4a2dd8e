/*
 * Paints the background of a toolbar dock, including the separator lines between its rows of
 * toolbars. Nothing is drawn when the parent is not an NToolbarDock or has no area. Under the
 * Windows default scheme the dock is cleared to the control colour, and row separators are drawn
 * over the XP toolbar theme when that theme is enabled. Other schemes fill a horizontal gradient
 * sized from the virtual screen and shifted by the dock's left edge. The gradient colours come
 * from two virtual methods that subclasses can override.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	public class NToolbarDockRenderer : NControlRenderer
	{
		#region Constructors
		public NToolbarDockRenderer()
		{
		}
		public NToolbarDockRenderer(Control parent) : base(parent)
		{
		}
		#endregion

		#region Overrides
		protected internal override void DrawParentBackground(System.Drawing.Graphics g)
        {
            NToolbarDock toolbarDock = m_Parent as NToolbarDock;

            if(toolbarDock == null)
                return;

            // A zero or negative size would make an empty gradient rectangle, so painting stops
            // here.
            if(toolbarDock.Height <= 0 || toolbarDock.Width <= 0)
            {
                return;
            }

            // The default scheme returns before the gradient code, so the gradient colour getters
            // are never called from here in that case.
            if(m_Palette.m_Scheme == ColorScheme.WindowsDefault)
            {
                g.Clear(m_Palette.m_ColorTable.m_Control.Color);

                if(m_Palette.IsXPThemeEnabled)
                    DrawXPBackground(g);

                return;
            }

            // The gradient spans the width of the virtual screen, given the dock's height and
            // widened by 10 pixels.
            Rectangle bgRect = NUIManager.m_VirtualScreen;

            bgRect.Height = toolbarDock.Height;
            bgRect.Width  += 10;

            Color beginColor = GetGradientBeginColor(g);
            Color endColor = GetGradientEndColor(g);

            // An angle of 0 runs the gradient left to right across bgRect.
            LinearGradientBrush gdb = new LinearGradientBrush(bgRect, beginColor, endColor, 0f);
            gdb.Blend = m_BackgroundBlend;

            int curDelta;

            // paint the normal background

            // we should draw always at the origin like all other docks 
            // to allow optimizations when drawing ancestors
            curDelta = toolbarDock.Left; 
            // With the shift, world x equals device x plus Left. For a dock at Left = 100, the
            // slice of the gradient from world x = 100 onward lands at the dock's own x = 0, which
            // keeps neighbouring docks' gradients continuous.
            g.TranslateTransform(-curDelta, 0);

            g.FillRectangle(gdb, bgRect);

            // The brush is created on every paint, so it is disposed here.
            gdb.Dispose();
        }
		#endregion

		#region Virtual Methods
		protected internal virtual Color GetGradientBeginColor(System.Drawing.Graphics g)
		{
			if(m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				// The begin colour is an interpolation between ControlLightLight and ControlDark
				// using a factor of 0.2.
				return NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.ControlDark, 0.2f);
			}
			return m_Palette.m_ColorTable.m_NormalSchemeColors.Light;
		}
		protected internal virtual Color GetGradientEndColor(System.Drawing.Graphics g)
		{
			if(m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				return SystemColors.Control;
			}

			return m_Palette.m_ColorTable.m_FloatingSchemeColors.Light;
		}

		protected virtual void DrawXPBackground(Graphics g)
        {
            Rectangle rect = m_Parent.ClientRectangle;

            // The themed toolbar background is drawn over the whole client rectangle before the
            // separators.
            NUxTheme.DrawThemeBackground(WindowClass.TOOLBAR, 
                                         g,
                                         6,
                                         1,
                                         rect);

            // draw the separators
            NToolbarDock toolBarDock = (NToolbarDock)m_Parent;
            int count = toolBarDock.Rows.Count;
            DockingToolbarRow positionInfo;
            DockStyle curDock = toolBarDock.Dock;

            // The loop stops at count - 1, so no separator follows the last row. With zero or one
            // row, no separators are drawn.
            for(int i = 0; i < count - 1; i++)
            {
                positionInfo = (DockingToolbarRow)toolBarDock.Rows[i];
                
                rect = positionInfo.m_Bounds;

                // Rows with zero width or height have no edge to draw on.
                if(rect.Width == 0 || rect.Height == 0)
                    continue;

                switch(curDock)
                {
                    case DockStyle.Top:
                    case DockStyle.Bottom:
                        // Two adjacent one-pixel lines form the separator along the row's bottom.
                        // For bounds with Y = 0 and Height = 26, Bottom is 26, so the lines are
                        // drawn at y = 24 and y = 25.
                        m_Pen.Color = m_Palette.m_ColorTable.m_NormalSchemeColors.Color;
                        g.DrawLine(	m_Pen, 
                            rect.Left, 
                            rect.Bottom - 2,
                            rect.Right - 1,
                            rect.Bottom - 2);

                        m_Pen.Color = m_Palette.m_ColorTable.m_FloatingSchemeColors.Color;
                        g.DrawLine(	m_Pen, 
                            rect.Left,      
                            rect.Bottom - 1,
                            rect.Right - 1,
                            rect.Bottom - 1);
                        break;
                    case DockStyle.Left:
                    case DockStyle.Right:
                        // Vertical docks put the same two-line separator along the row's right
                        // edge instead.
                        m_Pen.Color = m_Palette.m_ColorTable.m_NormalSchemeColors.Color;
                        g.DrawLine(	m_Pen, 
                            rect.Right - 2,
                            rect.Top, 
                            rect.Right - 2,
                            rect.Bottom - 1);	

                        m_Pen.Color = m_Palette.m_ColorTable.m_FloatingSchemeColors.Color;
                        g.DrawLine(	m_Pen,       
                            rect.Right - 1,
                            rect.Top,
                            rect.Right - 1,
                            rect.Bottom - 1);
                        break;
                    // Any other dock style, such as Fill or None, gets no separators.
                    default:
                        break;
                }
            }
        }
		#endregion
	}
}
