using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Nevron.UI
{
	#region NGlyphRenderer
	/// <summary>
	/// Static class used to render glyphs
	/// </summary>
	public sealed class NGlyphRenderer
	{
		#region Constructors
		private NGlyphRenderer()
		{}
		#endregion

		#region Public Methods
		/// <summary>
		/// This method renders a glyph of a specific style
		/// </summary>
		/// <param name="g">The Graphics object which receives the glyph</param>
		/// <param name="bounds">The bounds in which the glyph will be rendered</param>
		/// <param name="style">The style of the glyph, which can be <strong>CommonGlyphs</strong> constant</param>
		/// <param name="c">The color with which the glyph will be rendered</param>
		public static void DrawGlyph(Graphics g, Rectangle bounds, CommonGlyphs style, Color c, bool filled)
		{
			switch(style)
			{
				case CommonGlyphs.Close:
					DrawCloseGlyph(g, bounds, c);
					break;
				case CommonGlyphs.Minimize:
					DrawMinimizeGlyph(g, bounds, c);
					break;
				case CommonGlyphs.Maximize:
					DrawMaximizeGlyph(g, bounds, c);
					break;
				case CommonGlyphs.Restore:
					DrawRestoreGlyph(g, bounds, c);
					break;
				case CommonGlyphs.Down:
					DrawArrow(g, bounds, Direction.Bottom, c, filled);
					break;
				case CommonGlyphs.Up:
					DrawArrow(g, bounds, Direction.Top, c, filled);
					break;
				case CommonGlyphs.Left:
					DrawArrow(g, bounds, Direction.Left, c, filled);
					break;
				case CommonGlyphs.Right:
					DrawArrow(g, bounds, Direction.Right, c, filled);
					break;
				case CommonGlyphs.More:
					DrawMoreGlyph(g, bounds, c);
					break;
				case CommonGlyphs.PinDown:
					DrawPinGlyph(g, bounds, c, Direction.Bottom);
					break;
				case CommonGlyphs.PinLeft:
					DrawPinGlyph(g, bounds, c, Direction.Left);
					break;
			}
		}
		/// <summary>
		/// This method draws a closed arrow in the specified direction.
		/// </summary>
		/// <param name="g">The Graphics object receiving the arrow glyph.</param>
		/// <param name="bounds">The Rectangle where the arrow glyph will be rendered.</param>
		/// <param name="dir">The direction in which the arrow point.</param>
		/// <param name="c">The color with which the arrow will be drawn.</param>
		public static void DrawArrow(Graphics g, Rectangle bounds, Direction dir, Color c, bool filled)
		{
			// This method draws a closed arrow in the 
			// specified direction
			Point[] pnts = new Point[3];
			// Parity correction: on odd widths the apex moves one pixel to the right of the
			// truncated center. For example, width 7 gives 7 / 2 + 1 = 4.
			int mod_x = bounds.Width % 2;
			int mod_y = bounds.Height % 2;

			switch(dir)
			{
				case Direction.Bottom:
					// draw a down arrow
					pnts[0] = new Point(bounds.Left, bounds.Top);
					pnts[1] = new Point(bounds.Left + bounds.Width / 2 + mod_x, bounds.Bottom);
					pnts[2] = new Point(bounds.Right, bounds.Top);
					if(filled)
					{
						// A filled polygon leaves out its right and bottom edges, so the points
						// are pushed out by one pixel to cover the same area as the outlined
						// shape.
						pnts[1].Y += 1;
						pnts[2].X += 1;
					}
					break;
				case Direction.Top:
					if(filled)
						bounds.Inflate(1, 1);
					// draw an up arrow
					pnts[0] = new Point(bounds.Left, bounds.Bottom);
					pnts[1] = new Point(bounds.Right, bounds.Bottom);
					pnts[2] = new Point(bounds.Left + bounds.Width / 2 + mod_x, bounds.Top);
					break;
				case Direction.Right:
					if(filled)
					{
						bounds.Inflate(0, 1);
						bounds.Width += 1;
					}
					// draw a right arrow
					pnts[0] = new Point(bounds.Left, bounds.Top);
					pnts[1] = new Point(bounds.Left, bounds.Bottom);
					pnts[2] = new Point(bounds.Right, bounds.Top + bounds.Height / 2 + mod_y);
					break;
				case Direction.Left:
					if(filled)
					{
						bounds.Inflate(0, 1);
						bounds.Width += 1;
					}
					// draw a left arrow
					pnts[0] = new Point(bounds.Left, bounds.Top + bounds.Height / 2 + mod_y);
					pnts[1] = new Point(bounds.Right, bounds.Bottom);
					pnts[2] = new Point(bounds.Right, bounds.Top);
					break;
			}
		
			if(filled)
			{
				// The brush and pen are shared through NGdiCache and are changed here. Callers
				// must not expect them to keep earlier settings.
				SolidBrush brush = NGdiCache.SharedBrush;
				brush.Color = c;
				g.FillPolygon(brush, pnts);
			}
			else
			{
				Pen pen = NGdiCache.SharedPen;
				pen.Width = 1;
				pen.Color = c;
				g.DrawPolygon(pen, pnts);
			}
		}

		/// <summary>
		/// This method draws a single arrow in the specified direction.
		/// </summary>
		/// <param name="g">The Graphics object receiving the arrow glyph.</param>
		/// <param name="bounds">The Rectangle where the arrow glyph will be rendered.</param>
		/// <param name="dir">The direction in which the arrow point.</param>
		/// <param name="c">The color with which the arrow will be drawn.</param>
		public static void DrawSingleArrow(Graphics g, Rectangle bounds, Direction dir, Color c)
		{
			// The chevron is drawn for a right-pointing arrow and rotated about the bounds center
			// for the other directions. cnt is the length of each arm in pixels, taken from the
			// height.
			int cnt = bounds.Height / 2;

			Pen pen = NGdiCache.SharedPen;
			pen.Color = c;

			int left = bounds.Left;
			int top = bounds.Top;

			float cx = left + bounds.Width / 2f;
			float cy = top + bounds.Height / 2f;

			Matrix saved = g.Transform;
			Matrix m = new Matrix(); 
			
			bool transform = true;
			switch(dir)
			{
				case Direction.Right:
					transform = false;
					break;
				case Direction.Bottom:
					m.RotateAt(90, new PointF(cx, cy), System.Drawing.Drawing2D.MatrixOrder.Prepend);
					break;
				case Direction.Top:
					m.RotateAt(-90, new PointF(cx, cy), System.Drawing.Drawing2D.MatrixOrder.Prepend);
					break;
				case Direction.Left:
					m.RotateAt(180, new PointF(cx, cy), System.Drawing.Drawing2D.MatrixOrder.Prepend);
					break;
			}

			if(transform)
			{
				// Rotation is composed with any existing transform so that callers' offsets or
				// scales still apply. The original is restored afterwards.
				if(!saved.IsIdentity)
					m.Multiply(saved, System.Drawing.Drawing2D.MatrixOrder.Append);

				g.Transform = m;
			}

			int i, j;
			for(i = 0; i < cnt; i++)
			{
				g.DrawLine(pen, left, top, left + 1, top);
				if(i == cnt - 1)
					break;
				left += 1;
				top += 1;
			}

			// Steps back one column and down one row so the lower arm begins just below the tip
			// without drawing it twice. The lower arm has one fewer segment.
			left -= 1;
			top += 1;
			cnt--;

			for(j = 0; j < cnt; j++)
			{
				g.DrawLine(pen, left, top, left + 1, top); 
				left -= 1;
				top += 1;
			}

			if(transform)
				g.Transform = saved;

			m.Dispose();
		}

		/// <summary>
		/// This method draws a double arrow in the specified direction.
		/// </summary>
		/// <param name="g">The Graphics object receiving the arrow glyph.</param>
		/// <param name="bounds">The Rectangle where the arrow glyph will be rendered.</param>
		/// <param name="dir">The direction in which the arrow point.</param>
		/// <param name="c">The color with which the arrow will be drawn.</param>
		public static void DrawDoubleArrow(Graphics g, Rectangle bounds, Direction dir, Color c)
		{
			int x = 0;
			int y = 0;

			switch(dir)
			{
				case Direction.Right:
					// The second chevron is offset 3 pixels in the arrow's direction to form a
					// double arrow.
					x = 3;
					break;
				case Direction.Left:
					x = -3;
					break;
				case Direction.Bottom:
					y = 3;
					break;
				case Direction.Top:
					y = -3;
					break;
			}

			DrawSingleArrow(g, bounds, dir, c);
			bounds.Offset(x, y);
			DrawSingleArrow(g, bounds, dir, c);
		}

		/// <summary>
		/// This method draws a check glyph in the specified rectangle
		/// </summary>
		/// <param name="g">The Graphics object receiving the check glyph</param>
		/// <param name="bounds">The Rectangle where the check glyph will be rendered</param>
		/// <param name="c">The color with which the check glyph will be drawn</param>
		public static void DrawCheckGlyph(Graphics g, Rectangle bounds, Color c, int strength)
		{
			// This method draws a check mask in the specified rectangle
			Pen pen = NGdiCache.SharedPen;

			pen.Width = 1;
			pen.Color = c;

			// A stroke thinner than 2 pixels would make the lines after the -2 adjustment below
			// vanish, so 2 is the minimum.
			if(strength < 2) strength = 2;

			RectangleF r = (RectangleF)NLayoutHelper.GetSquare(bounds);
			float bottom = r.Bottom;
			float right = r.Right;
			float top = r.Top;
			float cur_h = r.Height;
		
			float x = r.Left + 1;
			// The short stroke of the check starts one third of the way down the square. For
			// example, a height of 12 starts it 4 pixels below the top.
			float y = r.Top + (float)Math.Round(cur_h / 3f);
		
			float y_t = y + strength - 1;
			
			for(; y_t < bottom - 1; y_t++)
			{
				g.DrawLine(pen, x, y, x, y_t);
				x++;
				y++;
			}		

			// The long stroke starts 2 pixels above where the short stroke ended, so the two
			// strokes overlap at the joint.
			y -= 2;
			y_t -= 2;

			while(x < right - 1)
			{
				g.DrawLine(pen, x, y, x, y_t);
				x++;
				y--;
				y_t--;
			}
		}

		/// <summary>
		/// This method draws a radio glyph in the specified rectangle
		/// </summary>
		/// <param name="g">The Graphics object receiving the radio glyph</param>
		/// <param name="bounds">The Rectangle where the radio glyph will be rendered</param>
		/// <param name="fill">The fill color of the radio glyph</param>
		/// <param name="checkFill">The fill color of the check mark</param>
		/// <param name="border">The border color of the radio glyph</param>
		/// <param name="check">Value indicating whether to draw the check mark</param>
		public static void DrawRadioGlyph(Graphics g, Rectangle bounds, Color fill, Color checkFill, Color border, bool check)
		{
			// This method draws a radio mask in the specified rectangle
			Pen pen = NGdiCache.SharedPen;
			pen.Width = 1;
			pen.Color = border;

			// create brush to paint with
			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = fill;

			// enable smooth mode
			SmoothingMode smoothMode = g.SmoothingMode;
			g.SmoothingMode = SmoothingMode.AntiAlias;

			// get the bounds square
			Rectangle r =  NLayoutHelper.GetSquare(bounds);
			
			// Even dimensions keep the ellipse symmetric when antialiased, and the later inflate
			// by -3 stays centered.
			r.Width -= r.Width % 2;
			r.Height -= r.Height % 2;

			g.FillEllipse(brush, r);
			g.DrawEllipse(pen, r);

			if(check)
			{
				r.Inflate(-3, -3);

				brush.Color = checkFill;
				g.FillEllipse(brush, r);
			}
			
			// set smoothing mode
			g.SmoothingMode = smoothMode;
		}

		/// <summary>
		/// Draws a close glyph.
		/// </summary>
		/// <param name="g">Graphics where to draw the glyph</param>
		/// <param name="bounds">Bounds of the glyph</param>
		/// <param name="c">Color of the glyph</param>
		public static void DrawCloseGlyph(Graphics g, Rectangle bounds, Color c)
		{
			// This method draws a close mask in the specifed rectangle
			Pen pen = NGdiCache.SharedPen;
			pen.Color = c;

			int right = bounds.Right;
			int left = bounds.Left;
			int top = bounds.Top;

			// Two one-pixel-wide diagonals form the X. The second runs from the bottom-left, using
			// Bottom - 1 because Bottom lies outside the bounds.
			while(left < right)
			{
				g.DrawLine(pen, left, top, left + 1, top);
				left ++;
				top ++;
			}

			left = bounds.Left;
			top = bounds.Bottom - 1;
		
			while(left < right)
			{
				g.DrawLine(pen, left, top, left + 1, top);
				left ++;
				top --;
			}
		}

		/// <summary>
		/// Draws a maximize glyph.
		/// </summary>
		/// <param name="g">Graphics where to draw the glyph</param>
		/// <param name="bounds">Bounds of the glyph</param>
		/// <param name="c">Color of the glyph</param>
		public static void DrawMaximizeGlyph(Graphics g, Rectangle bounds, Color c)
		{
			// This method draws a maximize mask in the specified rectangle
			Pen pen = NGdiCache.SharedPen;
			pen.Color = c;

			// DrawRectangle covers Width + 1 pixels, so the size is reduced by one to keep the
			// outline inside bounds.
			bounds.Width -= 1;
			bounds.Height -= 1;

			g.DrawRectangle(pen, bounds);
			g.DrawLine(pen, bounds.Left + 1, bounds.Top + 1, bounds.Right - 1, bounds.Top + 1);
		}

		/// <summary>
		/// Draws a minimize glyph.
		/// </summary>
		/// <param name="g">Graphics where to draw the glyph</param>
		/// <param name="bounds">Bounds of the glyph</param>
		/// <param name="c">Color of the glyph</param>
		public static void DrawMinimizeGlyph(Graphics g, Rectangle bounds, Color c)
		{
			// This method draws a minimize mask in the specified rectangle
			Pen pen = NGdiCache.SharedPen;
			pen.Color = c;

			bounds.Width -= 1;
			bounds.Height -= 1;
			
			g.DrawLine(pen, bounds.Left + 1, bounds.Bottom, bounds.Right, bounds.Bottom);
			g.DrawLine(pen, bounds.Left + 1, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1);
		}
		
		/// <summary>
		/// Draws a restore glyph.
		/// </summary>
		/// <param name="g">Graphics where to draw the glyph</param>
		/// <param name="bounds">Bounds of the glyph</param>
		/// <param name="c">Color of the glyph</param>
		public static void DrawRestoreGlyph(Graphics g, Rectangle bounds, Color c)
		{
			// This method draws a Restore mask in the specified rectangle
			Pen pen = NGdiCache.SharedPen;
			pen.Color = c;

			bounds.Width -= 1;
			bounds.Height -= 1;

			// The front window is offset 3 pixels down, and the back window's visible edges are
			// drawn 2 pixels to the right of it.
			Rectangle r1 = new Rectangle(bounds.Left, bounds.Top + 3, 
				bounds.Width - 3, bounds.Height - 3);

			g.DrawRectangle(pen, r1);
			g.DrawLine(pen, r1.Left, r1.Top + 1, r1.Right, r1.Top + 1);
			g.DrawLine(pen, r1.Left + 2, r1.Top, r1.Left + 2, bounds.Top);
			g.DrawLine(pen, r1.Left + 2, bounds.Top, bounds.Right - 1, bounds.Top);
			g.DrawLine(pen, r1.Left + 2, bounds.Top + 1, bounds.Right - 1, bounds.Top + 1);
			g.DrawLine(pen, bounds.Right - 1, bounds.Top + 2, 
				bounds.Right - 1, bounds.Bottom - 3);

			g.DrawLine(pen, bounds.Right - 3, bounds.Bottom - 3, 
				bounds.Right - 1, bounds.Bottom - 3);
		}

		/// <summary>
		/// Draws a Pin glyph.
		/// </summary>
		/// <param name="g">Graphics where to draw the glyph</param>
		/// <param name="bounds">Bounds of the glyph</param>
		/// <param name="c">Color of the glyph</param>
		public static void DrawPinGlyph(Graphics g, Rectangle bounds, Color c, Direction dir)
		{
			// This method draws a Pin mask in the specified rectangle
			Pen pen = NGdiCache.SharedPen;
			pen.Color = c;

			int nleft = bounds.Left;
			int ntop = bounds.Top;
			int nwidth = bounds.Width;
			int nheight = bounds.Height;

			// Odd sizes give the pin a center pixel. Even sizes are shrunk by one pixel and
			// shifted to stay centered.
			if(nwidth % 2 == 0)
			{
				nleft ++;
				nwidth --;
			}

			if(nheight % 2 == 0)
			{
				ntop ++;
				nheight --;
			}

			// calc values - so we dont need to calc it by the rectangle
			int right = nleft + nwidth - 1;
			int bottom = ntop + nheight - 1;

			Rectangle rect;
			int tmp1;

			switch(dir)
			{
				case Direction.Bottom:
					// Draw down arrow
					tmp1 = nheight / 2 + 1;
					rect = new Rectangle(nleft + 1, ntop, nwidth - 3, tmp1);
					g.DrawRectangle(pen, rect);
					g.DrawLine(pen, rect.Right - 1, rect.Top, 
						rect.Right - 1, rect.Bottom);

					g.DrawLine(pen, nleft, rect.Bottom, right, rect.Bottom);
					g.DrawLine(pen, nleft + nwidth / 2, rect.Bottom, 
						nleft + nwidth / 2, bottom);
					break;
				case Direction.Left:
					// Draw an left arrow
					tmp1 = nwidth / 2 - 1;

					rect = new Rectangle(nleft + tmp1, ntop + 1, 
						nwidth - tmp1 - 1, nheight - 3);

					g.DrawRectangle(pen, rect);
					g.DrawLine(pen, rect.Left, rect.Bottom - 1, rect.Right, rect.Bottom - 1);

					g.DrawLine(pen, rect.Left, ntop, rect.Left, bottom);

					g.DrawLine(pen, nleft, ntop + nheight / 2, rect.Left, ntop + nheight / 2);
					break;
			}
		}

		/// <summary>
		/// Draws a more glyph.
		/// </summary>
		/// <param name="g">Graphics where to draw the glyph</param>
		/// <param name="bounds">Bounds of the glyph</param>
		/// <param name="fore">Color of the glyph</param>
		public static void DrawMoreGlyph(Graphics g, Rectangle bounds, Color fore)
		{
			// Draws the "..." text centered on one line, adding those flags to the default layout
			// style.
			Font font = Control.DefaultFont;

			NTextLayoutStyle style = (NTextLayoutStyle)NGdiTextFormat.Default.FormatMask;
			style |= NTextLayoutStyle.SingleLine |
				NTextLayoutStyle.MiddleJustify | NTextLayoutStyle.CenterJustify;  

			NTextRenderer.DrawText(g, font, bounds, "...", fore, (int)style);
		}
		#endregion
	}
	#endregion
}
