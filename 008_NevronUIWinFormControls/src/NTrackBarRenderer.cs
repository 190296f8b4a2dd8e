/*
 * Draws a track bar element in stages that share one NTrackBarRenderCache made per call: shaft,
 * thumb filling, thumb border, optional ticks and an optional focus rectangle. The thumb shape is
 * built as a unit-square model path, then fitted by a matrix into the thumb bounds and turned to
 * face the ticks, so filling and border use the same geometry. Shaft and tick positions come from
 * the thumb bounds, tick style and the element's minimum, maximum and tick frequency. The two
 * subclasses override only the thumb filling or border, and three shared static renderers expose
 * the default, classic and gradient looks.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Default class used to render NTrackBarElement elements.
	/// </summary>
	public class NTrackBarRenderer
	{
		#region Constructors
		public NTrackBarRenderer()
		{
		}
		#endregion

		#region Main Functions

		public virtual void Render(Graphics g, NTrackBarElement element, NPalette palette)
		{
			// The cache is created for this call, and Clear is called on it at the end of Render.
			NTrackBarRenderCache cache = new NTrackBarRenderCache(element, palette);

			RenderShaft(g, cache);

			GraphicsPath thumbPath = GetThumbModelPath(cache);

			// The model path has to be transformed before filling and border drawing, which both
			// use this same path object; it is disposed only after the ticks.
			TransformThumbPath(thumbPath, cache);

			RenderThumbFilling(g, cache, thumbPath);
			RenderThumbBorder(g, cache, thumbPath);

			if (element.TickStyle != TickStyle.None)
				RenderTicks(g, cache);

			//free resources
			thumbPath.Dispose();

			if (element.FocusCues == FocusCues.Yes && cache.m_bFocused)
			{
				Rectangle r = element.Bounds;

				// The focus rectangle is inset by one and shrunk by one more: bounds 0, 0, 100, 30
				// become 1, 1, 97, 27, keeping its outline off the control's edge.
				r.Inflate(-1, -1);

				r.Width -= 1;
				r.Height -= 1;

				Nevron.UI.NBorderRenderer.DrawFocusRect(g, r, palette.m_ColorTable.m_ControlText.Color);
			}

			cache.Clear();
		}

		protected virtual void RenderShaft(Graphics g, NTrackBarRenderCache cache)
		{
			Rectangle r = cache.m_ShaftBounds;
			Orientation o = cache.m_Orientation;

			ShaftStyle shaftStyle = cache.m_ShaftStyle;
			// This width table has to match the one in CalcShaftLine, which centres a line of that
			// width; styles not listed fall to a 1-pixel line.
			int lineWidth = 1;

			switch(shaftStyle)
			{
				case ShaftStyle.Both:
				case ShaftStyle.Sunken3D:
					lineWidth = 4;
					break;
				case ShaftStyle.Flat3D:
					lineWidth = 2;
					break;
			}

			Rectangle shaftModel = this.CalcShaftLine(cache);

			if (lineWidth == 1)
			{
				Pen linePen = new Pen(cache.m_Palette.m_ColorTable.m_ControlDark.Color);

				// With width 1 the model rectangle is one pixel thick across the bar, so a line
				// from its top-left to its bottom-right minus one runs straight along the shaft.
				g.DrawLine(linePen, shaftModel.Left, shaftModel.Top, shaftModel.Right - 1, shaftModel.Bottom - 1);

				linePen.Dispose();
			}
			else
			{
				//draw a sunken border
				Color lightColor = cache.m_Palette.m_ColorTable.m_Control.LightLight;
				Color darkColor = cache.m_Palette.m_ColorTable.m_Control.Dark;

				Nevron.UI.NBorderRenderer.DrawLightSunkenBorder(g, shaftModel, lightColor, darkColor);
			}
		}

		protected virtual void RenderThumbFilling(Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			Rectangle r = cache.m_ThumbBounds;

			// The gradient rectangle is one pixel larger on each side than the thumb bounds, so
			// the whole path, which the transform places inside those bounds, lies within the
			// gradient.
			r.Inflate(1, 1);

			Orientation o = cache.m_Orientation;
			ThumbStyle thumbStyle = cache.m_ThumbStyle;

			Color c1 = Color.Empty;
			Color c2 = c1;
			float angle = o == Orientation.Horizontal ? 90f : 0f;

			ItemState d_state = cache.m_ThumbItemState;

			switch(d_state)
			{
				case ItemState.Normal:
					// Focus changes only the Normal colours, giving an unhovered focused thumb the
					// same colours as a hot one.
					if (!cache.m_bFocused)
					{
						c1 = cache.m_Palette.m_ColorTable.ControlLigth.Color;
						c2 = cache.m_Palette.m_ColorTable.ControlLightLight.Color;
					}
					else
					{
						c1 = cache.m_Palette.m_ColorTable.ControlMediumDark.Color;
						c2 = cache.m_Palette.m_ColorTable.ControlMedium.Color;
					}
					break;
				case ItemState.Hot:
					c1 = cache.m_Palette.m_ColorTable.ControlMediumDark.Color;
					c2 = cache.m_Palette.m_ColorTable.ControlMedium.Color;
					break;
				case ItemState.Pressed:
					c1 = cache.m_Palette.m_ColorTable.ControlMediumLight.Color;
					c2 = cache.m_Palette.m_ColorTable.ControlMediumMedium.Color;
					break;
				case ItemState.Disabled:
					c1 = cache.m_Palette.m_ColorTable.m_Control.Light;
					c2 = cache.m_Palette.m_ColorTable.m_Control.Light;
					break;
			}

			LinearGradientBrush linearBrush = new LinearGradientBrush(r, c1, c2, angle);

			g.FillPath(linearBrush, path);

			linearBrush.Dispose();
		}

		protected virtual void RenderThumbBorder(Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			ItemState d_state = cache.m_ThumbItemState;

			Color borderColor = Color.Empty;

			switch (d_state)
			{
				case ItemState.Normal:
					// Hot and Pressed share the palette border colour; a state outside the four
					// keeps Color.Empty.
					borderColor = cache.m_Palette.m_ColorTable.m_ControlDark.Color;
				break;
				case ItemState.Hot:
				case ItemState.Pressed:
					borderColor = cache.m_Palette.m_ColorTable.m_Border.Color;
					break;
				case ItemState.Disabled:
					borderColor = cache.m_Palette.m_ColorTable.m_ControlDark.LightLight;
					break;
			}
			

			Pen borderPen = new Pen(borderColor);

			g.DrawPath(borderPen, path);

			borderPen.Dispose();
		}

		protected virtual void RenderTicks(Graphics g, NTrackBarRenderCache cache)
		{
			g.SmoothingMode = SmoothingMode.Default;

			switch(cache.m_Orientation)
			{
				case Orientation.Horizontal:
					RenderHorizontalTicks(g, cache);
					break;
				case Orientation.Vertical:
					RenderVerticalTicks(g, cache);
					break;
			}
		}

		#endregion

		#region Thumb Path Model
		protected virtual GraphicsPath GetThumbModelPath(NTrackBarRenderCache cache)
		{
			Rectangle thumb = cache.m_ThumbBounds;

			ThumbStyle thumbStyle = cache.m_ThumbStyle;

			GraphicsPath path = new GraphicsPath();

			Orientation o = cache.m_Orientation;

			float x = 0;
			float y = 0;
			float width = 1;
			float height = 1;

			// The model is the unit square from 0, 0 to 1, 1; TransformThumbPath later scales it
			// to the thumb's size.
			float x2 = 0 + width;
			float y2 = 0 + height;

			switch(thumbStyle)
			{
				case ThumbStyle.TickDependent:
					switch(cache.m_TickStyle)
					{
						case TickStyle.TopLeft:
						case TickStyle.BottomRight:
							// With ticks on one side the thumb is a pentagon: flat top, sides down
							// to three quarters of the height, and a point at the bottom centre,
							// 0.5, 1, which the transform turns toward the ticks.
							path.AddLine(x, y, x2, y);
							path.AddLine(x2, y, x2, y2 - height / 4.0f);
							path.AddLine(x2, y2 - height / 4.0f, x + width / 2.0f, y2);
							path.AddLine(x + width / 2.0f, y2, x, y2 - height / 4.0f);
							path.AddLine(x, y2 - height / 4.0f, x, y);
							break;
						case TickStyle.Both:
						case TickStyle.None:
							path.AddRectangle(new RectangleF(x, y, width, height));
							break;
					}
					break;	
			}

			// Only TickDependent is handled, so any other thumb style leaves the path empty and
			// nothing is filled or outlined.
			path.CloseAllFigures();

			return path;
		}

		protected virtual void TransformThumbPath(GraphicsPath path, NTrackBarRenderCache cache)
		{
			Rectangle r = cache.m_ThumbBounds;

			// Shrinking by one keeps the stroked outline within the thumb bounds, since a 1-pixel
			// pen on an edge at Width would fall just outside them.
			r.Width -= 1;
			r.Height -= 1;

			Matrix matrix = new Matrix();

			int scaleX = 0;
			int scaleY = 0;

			switch (cache.m_Orientation)
			{
				case Orientation.Horizontal:
					if (cache.m_TickStyle == TickStyle.TopLeft)
					{
						// The matrix calls combine so a point is scaled first, then rotated, then
						// translated; for ticks on top, a 180-degree turn anchored at the
						// bottom-right corner makes the tip 0.5, 1 land on the middle of the top
						// edge.
						matrix.Translate(r.Right, r.Bottom);
						matrix.Rotate(-180, MatrixOrder.Prepend);
					}
					else
					{
						matrix.Translate(r.Left, r.Top);
					}

					// Example: thumb 10, 5, 11, 21 shrinks to 10, 5, 10, 20, and with ticks below,
					// the model corner 1, 1 lands at 20, 25.
					scaleX = r.Width;
					scaleY = r.Height;

					break;
				case Orientation.Vertical:
					if (cache.m_TickStyle == TickStyle.TopLeft)
					{
						matrix.Translate(r.Right, r.Top);
						// A 90-degree turn anchored at the top-right corner makes the tip point
						// left, toward left-side ticks.
						matrix.Rotate(90, MatrixOrder.Prepend);
					}
					else
					{
						matrix.Translate(r.Left, r.Bottom);
						// A -90-degree turn anchored at the bottom-left corner makes the tip point
						// right.
						matrix.Rotate(-90, MatrixOrder.Prepend);
					}
					
					// A quarter turn swaps the axes, so the model's x is scaled by the height and
					// its y by the width.
					scaleX = r.Height;
					scaleY = r.Width;

					break;
			}

			matrix.Scale(scaleX, scaleY);

			path.Transform(matrix);
			
			//release resources
			matrix.Dispose();
		}
		#endregion

		#region General drawing methods

		protected virtual Rectangle CalcShaftLine(NTrackBarRenderCache cache)
		{
			Rectangle r = cache.m_ShaftBounds;

			Orientation orientation = cache.m_Orientation;
			ShaftStyle shaftStyle = cache.m_ShaftStyle;

			int lineWidth = 1;

			switch(shaftStyle)
			{
				case ShaftStyle.Both:
				case ShaftStyle.Sunken3D:
					lineWidth = 4;
					break;
				case ShaftStyle.Flat3D:
					lineWidth = 2;
					break;
			}

			Rectangle thumb = cache.m_ThumbBounds;

			int x = 0;
			int y = 0;
			int width = 0;
			int height = 0;

			switch(orientation)
			{
				case Orientation.Horizontal:					
					x = r.Left;

					switch(cache.m_TickStyle)
					{
						case TickStyle.TopLeft:
							// Example with thumb top 0, height 20 and line width 4: no ticks or
							// both sides give y = 8, ticks on top give 11, ticks below give 7.
							y = (thumb.Bottom - ((int)Nevron.Utility.MathUtil.Round((thumb.Height - lineWidth) / 2.0f) + 1));
							break;
						case TickStyle.BottomRight:
							y = (thumb.Top + ((int)Nevron.Utility.MathUtil.Round((thumb.Height - lineWidth) / 2.0f) - 1));
							break;
						case TickStyle.Both:
						case TickStyle.None:
							y = (thumb.Top + ((int)Nevron.Utility.MathUtil.Round((thumb.Height - lineWidth) / 2.0f)));
							break;
					}

					// Along the bar the line spans the full shaft bounds; across it, it is
					// lineWidth thick.
					width = r.Width;
					height = lineWidth;
					break;
				case Orientation.Vertical:
					y = r.Top;
					width = lineWidth;
					height = r.Height;

					switch(cache.m_TickStyle)
					{
						case TickStyle.TopLeft:
							
							// The same placement on the x axis for vertical bars: thumb left 0,
							// width 20 and line width 4 give 8 for none or both, 11 for ticks on
							// the left and 7 for ticks on the right.
							x = (thumb.Right - ((int)Nevron.Utility.MathUtil.Round((thumb.Width - lineWidth) / 2.0f) + 1));
							break;
						case TickStyle.BottomRight:
							x = (thumb.Left + ((int)Nevron.Utility.MathUtil.Round((thumb.Width - lineWidth) / 2.0f) - 1));
							break;
						case TickStyle.Both:
						case TickStyle.None:
							x = (thumb.Left + ((int)Nevron.Utility.MathUtil.Round((thumb.Width - lineWidth) / 2.0f)));
							break;
					}

					break;
			}

			return new Rectangle(x, y, width, height);
		}

		#endregion

		#region Ticks Drawing
		
		internal void RenderHorizontalTicks(Graphics g, NTrackBarRenderCache cache)
		{
			Rectangle r = cache.m_ShaftBounds;

			g.SmoothingMode = SmoothingMode.Default;

			float min = cache.m_Element.Minimum;
			float max = cache.m_Element.Maximum;
			float frequency = cache.m_iTickFrequency;
			
			// number counts intervals, and each loop draws ticks for i from 0 while i is below
			// number + 1; the ticks at i = 0 and i = number are one pixel longer on the end away
			// from the thumb.
			float number = ((max - min) / frequency);
			// Ticks span the thumb centres at the two extremes: min 0, max 10, frequency 1, shaft
			// width 200 and thumb width 11 give number 10, step 18.9 and a first tick at Left + 5,
			// since the half width uses integer division.
			float step = ((r.Width - cache.m_ThumbBounds.Width) / number);
			float x = r.Left + cache.m_ThumbBounds.Width / 2;
			float y1 = 0;
			float y2 = 0;

			Pen pen = new Pen(cache.m_Palette.m_ColorTable.m_ControlText.Color);

			switch(cache.m_TickStyle)
			{
				case TickStyle.BottomRight:
					// Ticks below start two pixels under the thumb and extend m_iTickHeight
					// further.
					y1 = cache.m_ThumbBounds.Bottom + 2;
					y2 = y1 + cache.m_iTickHeight;

					// When the range is not a multiple of the frequency, number is fractional:
					// range 10 and frequency 3 give 3.33, the loop runs for i = 0 to 4, and only i
					// = 0 gets the longer end tick.
					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x, y1, x, y2 + 1.0f);
						else
							g.DrawLine(pen, x, y1, x, y2);

						x += step;
					}

					break;
				case TickStyle.TopLeft:
					// Ticks above end two pixels over the thumb's top edge.
					y1 = (cache.m_ThumbBounds.Top - cache.m_iTickHeight) - 2;
					y2 = (cache.m_ThumbBounds.Top) - 2;

					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x, y1 - 1.0f, x, y2);
						else
							g.DrawLine(pen, x, y1, x, y2);

						x += step;
					}

					break;
				case TickStyle.Both:
					y1 = (cache.m_ThumbBounds.Top - cache.m_iTickHeight) - 2;
					y2 = (cache.m_ThumbBounds.Top) - 2;

					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x, y1 - 1.0f, x, y2);
						else
							g.DrawLine(pen, x, y1, x, y2);

						x += step;
					}

					// x is reset so the lower row repeats the positions of the upper one.
					x = r.Left + cache.m_ThumbBounds.Width / 2;
					y1 = (cache.m_ThumbBounds.Bottom + 2);
					y2 = y1 + cache.m_iTickHeight;

					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x, y1, x, y2 + 1.0f);
						else
							g.DrawLine(pen, x, y1, x, y2);

						x += step;
					}

					break;
			}

			//free resources
			pen.Dispose();

		}
		
		internal void RenderVerticalTicks(Graphics g, NTrackBarRenderCache cache)
		{
			Rectangle r = cache.m_ShaftBounds;

			g.SmoothingMode = SmoothingMode.Default;

			float min = cache.m_Element.Minimum;
			float max = cache.m_Element.Maximum;
			float frequency = cache.m_iTickFrequency;
			
			// Vertical ticks follow the horizontal rules with height in place of width: positions
			// run down from Top plus half the thumb height in steps of (shaft height - thumb
			// height) / number.
			float number = ((max - min) / frequency);
			float step = ((r.Height - cache.m_ThumbBounds.Height) / number);
			float y = r.Top + cache.m_ThumbBounds.Height / 2;
			float x1 = 0;
			float x2 = 0;

			Pen pen = new Pen(cache.m_Palette.m_ColorTable.m_ControlText.Color);

			switch(cache.m_TickStyle)
			{
				case TickStyle.BottomRight:
					x1 = cache.m_ThumbBounds.Right + 2;
					x2 = x1 + cache.m_iTickHeight;

					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x1, y, x2 + 1.0f, y);
						else
							g.DrawLine(pen, x1, y, x2, y);

						y += step;
					}

					break;
				case TickStyle.TopLeft:
						x1 = cache.m_ThumbBounds.Left - cache.m_iTickHeight - 2;
						x2 = x1 + cache.m_iTickHeight;
					
					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x1 - 1.0f, y, x2, y);
						else
							g.DrawLine(pen, x1, y, x2, y);

						y += step;
					}
					break;
				case TickStyle.Both:
					x1 = cache.m_ThumbBounds.Left - cache.m_iTickHeight - 2;
					x2 = x1 + cache.m_iTickHeight;

					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x1 - 1.0f, y, x2, y);
						else
							g.DrawLine(pen, x1, y, x2, y);

						y += step;
					}

					x1 = cache.m_ThumbBounds.Right + 2;
					x2 = x1 + cache.m_iTickHeight;

					// y is reset so the right-hand row matches the left-hand one.
					y = r.Top + cache.m_ThumbBounds.Height / 2;

					for(int i = 0;i < number + 1.0f; i++)
					{
						if (i == 0 || i == number)
							g.DrawLine(pen, x1, y, x2 + 1.0f, y);
						else
							g.DrawLine(pen, x1, y, x2, y);

						y += step;
					}

					break;
			}

			//free resources
			pen.Dispose();

		}
		#endregion

		#region NEW_XP Renderer
		/// <summary>
		/// New_XP TrackBar Renderer.
		/// </summary>
		internal static readonly NTrackBarRenderer New_XPRenderer = new New_XPTrackBarRenderer();
		#endregion

		#region Office 2000 TrackBar Renderer
		/// <summary>
		/// Office 2000 TrackBar Renderer.
		/// </summary>
		internal static readonly NTrackBarRenderer Office2000Renderer = new Office2000TrackBarRenderer();
		#endregion

		#region Default Renderer
		/// <summary>
		/// Default Renderer.
		/// </summary>
		public static readonly NTrackBarRenderer Default = new NTrackBarRenderer();
		#endregion
		
		#region Data Members

		internal static int TIC_MARGINS_SMALL = 4;
		
		#endregion
	}
}

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Renders track bars the classic way: a button-face thumb with a raised 3D border.
	/// </summary>
	internal class Office2000TrackBarRenderer : NTrackBarRenderer
	{
		protected override void RenderThumbFilling(Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			using (SolidBrush brush = new SolidBrush(SystemColors.Control))
				g.FillPath(brush, path);
		}

		protected override void RenderThumbBorder(Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			bool pressed = cache.m_ThumbItemState == ItemState.Pressed;
			// The highlight outline follows the thumb path, while the shadow lines below run along
			// the right and bottom edges of the thumb bounds; pressing swaps the two colours so
			// the thumb looks sunk.
			using (Pen outer = new Pen(pressed ? SystemColors.ControlDarkDark : SystemColors.ControlLightLight))
				g.DrawPath(outer, path);

			Rectangle r = cache.m_ThumbBounds;
			using (Pen shadow = new Pen(pressed ? SystemColors.ControlLightLight : SystemColors.ControlDarkDark))
			{
				g.DrawLine(shadow, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1);
				g.DrawLine(shadow, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
			}
		}
	}

	/// <summary>
	/// Renders track bars with a thumb in the palette's hover and pressed gradients.
	/// </summary>
	internal class New_XPTrackBarRenderer : NTrackBarRenderer
	{
		protected override void RenderThumbFilling(Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			NColorTable colors = cache.m_Palette.m_ColorTable;
			NColorInfo begin = colors.m_ControlGradientBegin, end = colors.m_ControlGradientEnd;
			// Pressed wins over hot, and focus alone also selects the hot gradient; Disabled and
			// unfocused Normal use the control gradient, and the border comes from the base
			// renderer.
			if (cache.m_ThumbItemState == ItemState.Pressed)
			{
				begin = colors.m_PressedGradientBegin;
				end = colors.m_PressedGradientEnd;
			}
			else if (cache.m_ThumbItemState == ItemState.Hot || cache.m_bFocused)
			{
				begin = colors.m_HotGradientBegin;
				end = colors.m_HotGradientEnd;
			}

			Rectangle r = cache.m_ThumbBounds;
			// As in the base renderer, the gradient rectangle is grown by one pixel so it encloses
			// the whole path.
			r.Inflate(1, 1);
			float angle = cache.m_Orientation == Orientation.Horizontal ? 90f : 0f;
			using (LinearGradientBrush brush = new LinearGradientBrush(r, begin.Color, end.Color, angle))
				g.FillPath(brush, path);
		}
	}
}
