/*
 * Draws a track bar thumb in classic system colours. The fill depends on the thumb's item state.
 * The border is either a raised rectangle or a pointed bevel, chosen from the cache's tick style
 * and orientation. For a one-sided tick style, RenderThumbBorder hands off to DrawHorzLines or
 * DrawVertLines, which stroke the light edges first and the dark edges last with one reused pen.
 * All border geometry comes from cache.m_ThumbBounds; the path argument is used only for filling.
 */
using System.Runtime;
using System.Drawing;
using System.Windows.Forms;
using System.Security;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using Nevron.UI;
using Nevron.UI.WinForm;

namespace Nevron.UI.WinForm.Controls
{
	#region NTrackBarRenderer
	internal class NTrackBarRenderer2 : NTrackBarRenderer
	{
		internal NTrackBarRenderer2()
		{
		}

		#region Thumb

		protected override void RenderThumbFilling (Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			// The brush stays null for any state other than the four listed below, and then the
			// thumb is left unfilled.
			Brush brush = null;
			switch (cache.m_ThumbItemState)
			{
				case ItemState.Normal:
				case ItemState.Pressed:
					brush = new SolidBrush(SystemColors.Control);
					break ;
				case ItemState.Hot:
				case ItemState.Selected:
					// Hot and Selected get a half-tone mix of the two colours, while Normal and
					// Pressed get a plain Control fill.
					brush = NBrushHelper.CreateHalfToneBrush(SystemColors.ControlLightLight, SystemColors.Control);
					break ;
			}

			if (brush == null)
				return ;

			g.FillPath(brush, path);
			// Both branches create a new brush, so it is disposed here after the single fill.
			brush.Dispose();
		}
		protected override void RenderThumbBorder (Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			// Default smoothing draws the one-pixel bevel lines without antialiasing, so each line
			// lands on whole pixels.
			g.SmoothingMode = SmoothingMode.Default;
			Rectangle thumb_bounds = cache.m_ThumbBounds;
			RectangleF thumb_boundsF = thumb_bounds;
			TickStyle tick_style = cache.m_TickStyle;
			// With ticks on neither side or on both sides the thumb has no point, so it is drawn
			// as a plain raised box.
			if (tick_style == TickStyle.None || tick_style == TickStyle.Both)
				NBorderRenderer.DrawRaisedBorder(g, thumb_bounds, 
												SystemColors.ControlLight, 
												SystemColors.ControlLightLight, 
												SystemColors.ControlDark, 
												SystemColors.ControlDarkDark);
			else
			{
				Orientation orientation = cache.m_Orientation;

				// Any other orientation value draws no border.
				switch (orientation)
				{
					case Orientation.Horizontal:
						DrawHorzLines(g, cache);

						break ;
					case Orientation.Vertical:

						DrawVertLines(g, cache);

						break ;
				}
			}
		}
		/// <summary>
		/// Bevels a horizontal track's thumb whose point faces down (BottomRight) or up (TopLeft).
		/// lowTick and topTick mark where the slope starts, a quarter of the height from the bottom
		/// or top. For example, with Left 0, Width 11, Top 10 and Height 20, middle is 5 and
		/// lowTick is 25, so the first slope runs from (1,25) to (4,28).
		/// </summary>
		internal void DrawHorzLines (Graphics g, NTrackBarRenderCache cache)
		{
			Rectangle thumb_bounds = cache.m_ThumbBounds;

			Color controlLight = SystemColors.ControlLight;
			Color controlLightLight = SystemColors.ControlLightLight;
			Color controlDark = SystemColors.ControlDark;
			Color controlDarkDark = SystemColors.ControlDarkDark;

			int left = thumb_bounds.Left;
			int middle = thumb_bounds.Left + (thumb_bounds.Width/2);
			int right = thumb_bounds.Right;
			int top = thumb_bounds.Top;
			int lowTick = thumb_bounds.Bottom - thumb_bounds.Height / 4;
			int bottom = thumb_bounds.Bottom;
			int topTick = thumb_bounds.Top + thumb_bounds.Height / 4;

			Pen pen = new Pen(controlLightLight);

			// Only BottomRight and TopLeft are handled; other tick styles draw nothing here.
			switch (cache.m_TickStyle)
			{
				case TickStyle.BottomRight:

					g.DrawLine(pen, left, top, left, lowTick - 1);		// 1
					g.DrawLine(pen, left + 1, lowTick, middle - 1, bottom - 2);	// 2
					g.DrawLine(pen, left, top, right - 1, top);	// 3

					// Each colour pass sits one pixel inside or outside the previous one. Outer
					// ControlLightLight and inner ControlLight form the lit top and left edges,
					// then inner ControlDark and outer ControlDarkDark form the shaded edges,
					// giving a two-pixel bevel.
					pen.Color = controlLight;

					g.DrawLine(pen, left + 1, top + 1, left + 1, lowTick - 1);
					g.DrawLine(pen, left + 2, lowTick, middle - 1, bottom - 3);
					g.DrawLine(pen, left + 1, top + 1, right - 2, top + 1);

					pen.Color = controlDark;

					g.DrawLine(pen, middle, bottom - 2, right - 2, lowTick - 1);
					g.DrawLine(pen, right - 2, lowTick - 1, right - 2, top + 1);

					pen.Color = controlDarkDark;

					g.DrawLine(pen, middle, bottom - 1, right - 1, lowTick - 1);
					g.DrawLine(pen, right - 1, lowTick - 1, right - 1, top);
					
					break ;
				case TickStyle.TopLeft:

					g.DrawLine(pen, left + 1, topTick - 1, middle - 1, top + 1);	// 1
					g.DrawLine(pen, left, topTick, left, bottom - 2);	// 2

					pen.Color = controlLight;

					g.DrawLine(pen, left + 2, topTick - 1, middle - 1, top + 2);
					g.DrawLine(pen, left + 1, topTick, left + 1, bottom - 3);

					pen.Color = controlDark;

					g.DrawLine(pen, left + 1, bottom - 2, right - 2, bottom - 2);
					g.DrawLine(pen, right - 2, bottom - 2, right - 2, topTick + 1);
					g.DrawLine(pen, right - 2, topTick, middle, top + 1);

					pen.Color = controlDarkDark;

					g.DrawLine(pen, left, bottom - 1, right - 1, bottom - 1);
					g.DrawLine(pen, right - 1, bottom - 1, right - 1, topTick);
					g.DrawLine(pen, right - 2, topTick - 1, middle, top);

					break ;
			}
		}
		/// <summary>
		/// Mirrors DrawHorzLines for a vertical track, where the point faces right (BottomRight) or
		/// left (TopLeft). leftTick and rightTick sit a quarter of the width inside the edges, and
		/// middle is the vertical centre where the tip lies. For example, with Left 0 and Width 20,
		/// rightTick is 15 and the tip reaches the right edge at middle.
		/// </summary>
		internal void DrawVertLines (Graphics g, NTrackBarRenderCache cache)
		{
			Rectangle thumb_bounds = cache.m_ThumbBounds;

			Color controlLight = SystemColors.ControlLight;
			Color controlLightLight = SystemColors.ControlLightLight;
			Color controlDark = SystemColors.ControlDark;
			Color controlDarkDark = SystemColors.ControlDarkDark;

			int left = thumb_bounds.Left;
			int leftTick = thumb_bounds.Left + thumb_bounds.Width / 4;
			int rightTick = thumb_bounds.Right - thumb_bounds.Width / 4;
			int right = thumb_bounds.Right;
			int top = thumb_bounds.Top;
			int middle = thumb_bounds.Top + (thumb_bounds.Height/2);
			int bottom = thumb_bounds.Bottom;

			Pen pen = new Pen(controlLightLight);

			switch (cache.m_TickStyle)
			{
				case TickStyle.BottomRight:

					g.DrawLine(pen, left, top, left, bottom - 2); // 2
					g.DrawLine(pen, left + 1, top, rightTick - 1, top); // 3
					g.DrawLine(pen, rightTick, top, right - 1, middle - 1); // 1

					pen.Color = controlLight;

					
					g.DrawLine(pen, left + 1, top + 1, left + 1, bottom - 3); 
					g.DrawLine(pen, left + 2, top + 1, rightTick, top + 1); 
					g.DrawLine(pen, rightTick, top + 1, right - 1, middle); 

					pen.Color = controlDark;

					g.DrawLine(pen, left + 1, bottom - 2, rightTick, bottom - 2); // 6
					g.DrawLine(pen, rightTick, bottom - 2, right - 1, middle); // 5

					pen.Color = controlDarkDark;

					g.DrawLine(pen, left, bottom - 1, rightTick, bottom - 1);
					// The outer dark slope ends at right itself, one pixel beyond the lighter
					// slopes that stop at right - 1.
					g.DrawLine(pen, rightTick, bottom - 1, right, middle);

					break ;

				case TickStyle.TopLeft:

					g.DrawLine(pen, left + 1, middle - 1, leftTick, top);	// 1
					g.DrawLine(pen, leftTick + 1, top, right - 2, top);	// 3

					pen.Color = controlLight;

					g.DrawLine(pen, left + 2, middle - 1, leftTick, top + 1);
					g.DrawLine(pen, leftTick + 1, top + 1, right - 3, top + 1);

					pen.Color = controlDark;

					g.DrawLine(pen, left + 1, middle, leftTick, bottom - 2);
					g.DrawLine(pen, leftTick + 1, bottom - 2, right - 2, bottom - 2);
					g.DrawLine(pen, right - 2, bottom - 3, right - 2, top + 1);


					pen.Color = controlDarkDark;

					g.DrawLine(pen, left, middle, leftTick, bottom - 1);
					g.DrawLine(pen, leftTick + 1, bottom - 1, right - 1, bottom - 1);
					g.DrawLine(pen, right - 1, bottom - 2, right - 1, top);

					break ;
			}
		}

		#endregion
	}
	#endregion
}
