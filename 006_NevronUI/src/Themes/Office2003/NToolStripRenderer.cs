/*
 * Renders toolstrip parts for the Office 2003 theme: the command strip, overflow button, gripper,
 * separator, split button, button, drop-down item and dock background. Each method works from the
 * m_Curr* state (element, item, bounds, style, part info, graphics). Most paint the style's shape
 * first when one exists, then add lines, glyphs or text in colors picked by index from the style's
 * color table. Glyphs are embossed by drawing them in one color offset by a pixel and then in
 * another color at the original spot. The NGdiCache shared pen is recolored between strokes and is
 * not disposed.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI.Themes.Office2003
{
	#region NToolStripRenderer
    /// <summary>
    /// Summary description for NToolStripRenderer.
    /// </summary>
    public class NToolStripRenderer : NToolStripRendererBase
    {
        #region Constructors

        public NToolStripRenderer()
        {
        }

        #endregion

        #region Rendering

        protected override void RenderCommandStrip()
        {
            Rectangle bounds = m_CurrBounds;

			// The shape is painted first, so the edge line drawn below lands on top of it.
			IN2DShape shape = m_CurrStyle.Shape;
            if (shape != null)
            {
                shape.Paint(m_Device, new NRectangleF(bounds));
            }

            NColorTable colorTable = m_CurrStyle.ColorTable;
            // Without a color table only the shape is painted.
            if (colorTable == null)
            {
                return;
            }

            Color line = colorTable.GetColor(4);

            // Color and width are set explicitly because the pen object is shared through
            // NGdiCache.
            Pen pen = NGdiCache.SharedPen;
            pen.Color = line;
            pen.Width = 1;

            // Part id 0 draws a line along the bottom edge, inset 2 pixels on the left and 3 on
            // the right. Part id 1 draws one along the right edge. Any other id draws no line.
            switch (m_CurrInfo.PartId)
            {
                case 0:
                    m_CurrGraphics.DrawLine(pen, bounds.Left + 2, bounds.Bottom - 1, bounds.Right - 3, bounds.Bottom - 1);
                    break;
                case 1:
                    m_CurrGraphics.DrawLine(pen, bounds.Right - 1, bounds.Top + 2, bounds.Right - 1, bounds.Bottom - 3);
                    break;
            }
        }
        protected override void RenderOverflow()
        {
            Rectangle bounds = m_CurrBounds;

            // Antialiasing applies only to the shape; the caller's mode is restored before the
            // arrows and lines are drawn.
            SmoothingMode currentMode = m_CurrGraphics.SmoothingMode;
            m_CurrGraphics.SmoothingMode = SmoothingMode.AntiAlias;

            IN2DShape shape = m_CurrStyle.Shape;
			if (shape != null)
			{
				shape.Paint(m_Device, new NRectangleF(bounds));
			}

            m_CurrGraphics.SmoothingMode = currentMode;

            // Items that are not overflow buttons get only the shape.
            NOverflowButton strip = m_CurrItem as NOverflowButton;
            if (strip == null)
            {
                return;
            }

            Color back = m_CurrStyle.ColorTable.GetColor(35);
            Color arrow = m_CurrStyle.ColorTable.GetColor(36);
       
            Rectangle arrowRect = strip.Arrow;
            Direction arrowDir  = strip.ArrowDirection;

            // The arrow color is drawn first one pixel down and to the right, then the back color
            // at the original spot covers it, leaving an offset edge visible.
            arrowRect.Offset(1, 1);
            NGlyphRenderer.DrawArrow(m_CurrGraphics, arrowRect, arrowDir, arrow, true);

            arrowRect.Offset(-1, -1);
            NGlyphRenderer.DrawArrow(m_CurrGraphics, arrowRect, arrowDir, back, true);            

            Pen pen = NGdiCache.SharedPen;
            pen.Width = 1;

            pen.Color = arrow;

            // Part id 8 draws two horizontal bars above the arrow and part id 9 draws two vertical
            // bars to its left, each in the arrow color and then in the back color. Example: an
            // arrow at (6,8,4,2) gets a bar from 7 to 11 at y=6 and one from 6 to 10 at y=5.
            switch (strip.m_PartStateInfo.PartId)
            {
                case 8:
                    m_CurrGraphics.DrawLine(pen, arrowRect.Left + 1, arrowRect.Top  - 2, arrowRect.Right + 1, arrowRect.Top  - 2);
                    pen.Color = back;
                    m_CurrGraphics.DrawLine(pen, arrowRect.Left,     arrowRect.Top  - 3, arrowRect.Right,     arrowRect.Top  - 3);
                    break;
                case 9:
                    m_CurrGraphics.DrawLine(pen, arrowRect.Left - 2, arrowRect.Top + 1, arrowRect.Left - 2, arrowRect.Bottom + 1);
                    pen.Color = back;
                    m_CurrGraphics.DrawLine(pen, arrowRect.Left - 3, arrowRect.Top,     arrowRect.Left - 3, arrowRect.Bottom);                    
                    break;
            }

            // Extra arrows are drawn only while the containing strip reports overflowed items.
            if (!strip.HasExtraArrow)
            {
                return;
            }

            Rectangle[] arrows = strip.ExtraArrows;
            Direction	extraArrowDir = strip.ExtraArrowDirection;

            // Each extra glyph gets the same offset-then-cover treatment as the main arrow.
            for (int i = 0, count = arrows.Length; i < count; i++)
            {
                Rectangle arr = arrows[i];

                arr.Offset(1, 1);
                NGlyphRenderer.DrawArrow(m_CurrGraphics, arr, extraArrowDir, arrow, true);

                arr.Offset(-1, -1);
                NGlyphRenderer.DrawArrow(m_CurrGraphics, arr, extraArrowDir, back, true);    
            }
        }

        protected override void RenderGripper(Orientation orientation)
        {
            NGripperElement gripper = m_CurrElement as NGripperElement;
            if (gripper == null)
            {
                return;
            }

            Rectangle bounds = m_CurrBounds;

            Color back = m_CurrStyle.ColorTable.GetColor(28);

            GripperStyle style = gripper.m_GripperStyle;

            switch (orientation)
            {
                case Orientation.Horizontal:
                    // The bounds move one pixel perpendicular to the gripper without changing
                    // size, so the gripper shifts rather than shrinks.
                    bounds.Y += 1;
                    break;
                case Orientation.Vertical:
                    bounds.X += 1;
                    break;
            }

            NGripperRenderer.DrawGripper(m_CurrGraphics, bounds, back, style, orientation);	
        }
        protected override void RenderSeparator()
        {
            if (m_CurrItem == null)
            {
                return;
            }

            Rectangle bounds = m_CurrBounds;

            Color backColor  = m_CurrStyle.ColorTable.GetColor(28);
            // Light and dark tones are both derived from the same background color, giving a
            // two-tone etched line.
            Color lightColor = NColorHelper.InterpolateColors(backColor, Color.White, 0.9f);
            Color darkColor  = ControlPaint.Dark(backColor, NGripperRenderer.DarkColorIntensityIncrement);

            Pen pen = NGdiCache.SharedPen;
            pen.Width = 1;
            pen.Color = lightColor;

            int x, y, w, h;

            // A horizontal item gets a vertical line at its middle; a vertical item gets a
            // horizontal one. Example: bounds (0,0,6,20) give a light line (4,1)-(4,19) and a dark
            // line (3,0)-(3,18). Any other orientation draws nothing.
            switch (m_CurrItem.Orientation)
            {
                case Orientation.Horizontal:
                    x = bounds.Left + bounds.Width / 2;
                    y = bounds.Top;
                    h = bounds.Bottom;

                    m_CurrGraphics.DrawLine(pen, x + 1, y + 1, x + 1, h - 1);
                    pen.Color = darkColor;
                    m_CurrGraphics.DrawLine(pen, x,     y,     x,     h - 2);
                    break;
                case Orientation.Vertical:
                    y = bounds.Top + bounds.Height / 2;
                    x = bounds.Left;
                    w = bounds.Right;

                    m_CurrGraphics.DrawLine(pen, x + 1, y + 1, w - 1, y + 1);
                    pen.Color = darkColor;
                    m_CurrGraphics.DrawLine(pen, x,     y,     w - 2, y); 
                    break;
            }			
        }

        protected override void RenderSplitButtonItem()
        {
            Rectangle bounds = m_CurrBounds;

			IN2DShape shape = m_CurrStyle.Shape;
            if (shape != null)
            {
                shape.Paint(m_Device, new NRectangleF(bounds));
            }

			Color textColor = Color.Empty;

            // The text color is chosen by state id. An id that is not listed leaves Color.Empty.
            switch (m_CurrInfo.StateId)
            {
                case 5:
                    textColor = m_CurrStyle.ColorTable.GetColor(18);
                    break;
                case 3:
                    textColor = m_CurrStyle.ColorTable.GetColor(19);
                    break;
                case 1:
                    textColor = m_CurrStyle.ColorTable.GetColor(16);
                    break;
                case 4:
                    textColor = m_CurrStyle.ColorTable.GetColor(20);
                    break;
                case 0:
                    textColor = m_CurrStyle.ColorTable.GetColor(15);
                    break;
                case 2:
                    textColor = m_CurrStyle.ColorTable.GetColor(17);
                    break;
            }

            // The image is drawn before the text.
            RenderItemImage();

            RenderItemText(textColor);
        }

        protected override void RenderButtonItem()
        {
            Rectangle bounds = m_CurrBounds;

			IN2DShape shape = m_CurrStyle.Shape;
            if (shape != null)
            {
                shape.Paint(m_Device, new NRectangleF(bounds));
            }

			Color textColor = Color.Empty;

            // The state-to-color mapping is identical to the one in RenderSplitButtonItem.
            switch (m_CurrInfo.StateId)
            {
                case 5:
                    textColor = m_CurrStyle.ColorTable.GetColor(18);
                    break;
                case 3:
                    textColor = m_CurrStyle.ColorTable.GetColor(19);
                    break;
                case 1:
                    textColor = m_CurrStyle.ColorTable.GetColor(16);
                    break;
                case 4:
                    textColor = m_CurrStyle.ColorTable.GetColor(20);
                    break;
                case 0:
                    textColor = m_CurrStyle.ColorTable.GetColor(15);
                    break;
                case 2:
                    textColor = m_CurrStyle.ColorTable.GetColor(17);
                    break;
            }

            RenderItemImage();

            RenderItemText(textColor);
        }

        protected override void RenderDropDownItem()
        {
            Rectangle bounds = m_CurrBounds;

			IN2DShape shape = m_CurrStyle.Shape;
            if (shape != null)
            {
                shape.Paint(m_Device, new NRectangleF(bounds));
            }

			Color textColor = Color.Empty;

            // This mapping differs from the button methods: state 4 uses color 18, state 3 uses
            // color 21, and state 5 is not listed.
            switch (m_CurrInfo.StateId)
            {
                case 4:
                    textColor = m_CurrStyle.ColorTable.GetColor(18);
                    break;
                case 0:
                    textColor = m_CurrStyle.ColorTable.GetColor(15);
                    break;
                case 3:
                    textColor = m_CurrStyle.ColorTable.GetColor(21);
                    break;
                case 1:
                    textColor = m_CurrStyle.ColorTable.GetColor(16);
                    break;
                case 2:
                    textColor = m_CurrStyle.ColorTable.GetColor(17);
                    break;
            }

            RenderItemImage();

            RenderItemText(textColor);

			// The drop-down arrow is drawn in the text color, only for NDropDownItem instances
			// whose ShowArrow is set.
			NDropDownItem item = m_CurrItem as NDropDownItem;
			if(item == null || !item.ShowArrow)
				return;

			NGlyphRenderer.DrawArrow(m_CurrGraphics, item.ArrowRect, item.ArrowDirection, textColor, true);
        }

        protected override void RenderDock()
        {
			// The gradient spans from x=0 to the full virtual screen width, so each dock fills
			// with the slice of one screen-wide gradient.
			Rectangle rect = new Rectangle(0,0, NThemeManager.Instance.VirtualScreen.Width, m_CurrBounds.Height);
            Color fore     = m_CurrStyle.ColorTable.GetColor(0);
            Color back     = m_CurrStyle.ColorTable.GetColor(1);

            // An angle of 0 runs the gradient left to right, from color 0 to color 1.
            LinearGradientBrush lgb = new LinearGradientBrush(rect, fore, back, 0f);
            Matrix m = m_CurrGraphics.Transform;
            Matrix n = new Matrix();
            // The saved transform is replaced, not combined, during the fill and is put back right
            // after. Shifting by -Left places the filled bounds at device x=0.
            n.Translate(-m_CurrBounds.Left, 0, MatrixOrder.Prepend);
            m_CurrGraphics.Transform = n;
            m_CurrGraphics.FillRectangle(lgb, m_CurrBounds);
            m_CurrGraphics.Transform = m;
			// The brush and the matrix created here are disposed once the fill is done.
			lgb.Dispose();		
			n.Dispose();
		}
		#endregion
    }
	#endregion
}
