/*
 * Paints a waiting (indeterminate progress) bar: a border, a background, and a moving band whose
 * position comes from the wait step in the render info. DrawWaitingRect first calls
 * GetWaitingRect, which writes the band rectangle and, when the band runs past the far end, a
 * second wrapped piece at the start into the info object. The drawing methods then read those
 * rectangles back. When XP theming is on, the band is drawn with the theme; otherwise the style
 * picks a solid fill or a gradient built from GetBlend and GetWaitingColor.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Renderer for progress bar controls.
	/// </summary>
	public class NWaitingBarRenderer : NUIRenderer
	{
		public NWaitingBarRenderer()			
		{
		}
		
		/// <summary>
		/// Draws a border around the progress bar
		/// </summary>
		public virtual void DrawBorder(Graphics g, NWaitingBarRenderInfo info)
		{
			Rectangle borderRect = info.m_BorderRect;
			// Shrinks the border rectangle by one pixel on each axis before drawing; the same
			// color is passed as both border colors, so the frame is one color.
			borderRect.Width -= 1; 
			borderRect.Height -= 1;

			Color borderColor = info.m_BorderColor;

			NUIRenderer.DrawBorder3D(g, borderRect, info.m_BorderStyle, borderColor, borderColor);
		}
		/// <summary>
		/// Draws the progress bar background.
		/// </summary>
		public virtual void DrawBackground(Graphics g, NWaitingBarRenderInfo info)
		{            
			bool isXPRendering = this.m_Palette.IsXPThemeEnabled;
                                    
			// The window color is cleared first so the control always gets a background, even when
			// the themed fill below is skipped.
			g.Clear(m_Palette.m_ColorTable.m_Window.Color);

			// The themed fill needs both theming to be enabled and a non-zero theme handle;
			// otherwise only the plain cleared background remains.
			if(!isXPRendering || info.m_hTheme == IntPtr.Zero)
				return;

			// define part - fill
			int iPartId = 1; 
			int TPS_NORMAL = 1;
			
			// draw to the right device context
			NUxTheme.DrawThemeBackground(WindowClass.Indicator, g, iPartId, TPS_NORMAL, info.m_BackgroundRect);
		}
		/// <summary>
		/// Draws the waiting rectangle.
		/// </summary>
		public virtual void DrawWaitingRect(Graphics g, NWaitingBarRenderInfo info)
		{
			// GetWaitingRect must run first, since it writes m_BarRect and m_SupplementaryRect
			// into info, and every DrawWaitingRect* method reads them.
			this.GetWaitingRect(info);

			bool isXPRendering = this.m_Palette.IsXPThemeEnabled;

			if(isXPRendering)
			{
				this.DrawWaitingRectWinDef(g, info);
				return;
			}

			// Styles other than Gradient and Solid draw no band.
			switch(info.m_Properties.m_Style)
			{
				case ProgressBarStyle.Gradient:
					this.DrawWaitingRectGradient(g, info);
					break;
				case ProgressBarStyle.Solid:
					this.DrawWaitingRectSolid(g, info);
					break;
			}
		}
		protected virtual void DrawWaitingRectSolid(Graphics g, NWaitingBarRenderInfo info)
		{
			// The m_Brush field is reused and gets a new color on each call.
			m_Brush.Color = this.GetWaitingColor();

			// Draw the first rect
			g.FillRectangle(this.m_Brush, info.m_BarRect);

			// If the supplementary rectangle is visible draw it as well.
			if(info.m_SupplementaryRect != Rectangle.Empty)
				g.FillRectangle(this.m_Brush, info.m_SupplementaryRect);
		}
		protected virtual void DrawWaitingRectGradient(Graphics g, NWaitingBarRenderInfo info)
		{
			Rectangle firstRect  = info.m_BarRect;
			Rectangle secondRect = info.m_SupplementaryRect;

			Rectangle fullRect   = info.m_BackgroundRect;

			ColorBlend blend = this.GetBlend();

			LinearGradientBrush brush = null;

			Rectangle blendRect    = Rectangle.Empty;
			
			int cutSize = 0;
			
			switch(info.m_Properties.m_Orientation)
			{
				case Orientation.Horizontal:
                    // cutSize is the full band length, capped by the control's length, and may be
                    // larger than the visible part of m_BarRect.
                    cutSize = Math.Min(fullRect.Width, info.m_Properties.m_Width);
					if(firstRect.Width != 0)
					{
						// The brush spans the whole band, but only info.m_BarRect is filled. A
						// band cut off at the far end therefore shows only its leading part of the
						// gradient instead of a squeezed full gradient.
						firstRect.Width = cutSize;
						brush = new LinearGradientBrush(firstRect, Color.Empty, Color.Empty, 0f);
					}
					break;
				case Orientation.Vertical:
                    cutSize = Math.Min(fullRect.Height, info.m_Properties.m_Width);
					if(firstRect.Height != 0)
					{
						firstRect.Height = cutSize;
						brush = new LinearGradientBrush(firstRect, Color.Empty, Color.Empty, 90);
					}
					break;
			}

			if(brush != null)
			{
				brush.InterpolationColors = blend;
				g.FillRectangle(brush, info.m_BarRect);
				brush.Dispose();
			}

			brush = null;
            
			switch(info.m_Properties.m_Orientation)
			{
				case Orientation.Horizontal:
					if(secondRect.Width == 0)
						return;

					// The gradient rectangle ends at the wrapped piece's right edge and is cutSize
					// long, so the piece shows the band's trailing part. Example: cutSize 30 with
					// a 10-pixel piece shows the last 10 pixels of the blend.
					blendRect = new Rectangle(secondRect.Right - cutSize, firstRect.Top, cutSize, firstRect.Height);
					brush = new LinearGradientBrush(blendRect, Color.Empty, Color.Empty, 180);
					break;
				case Orientation.Vertical:
					if(secondRect.Height == 0)
						return;
					
					// This is the vertical counterpart: the gradient ends at the wrapped piece's
					// bottom edge.
					blendRect = new Rectangle(firstRect.Left, secondRect.Bottom - cutSize, firstRect.Width, cutSize);
					brush = new LinearGradientBrush(blendRect, Color.Empty, Color.Empty, 270);
					break;
			}
			
			brush.InterpolationColors = blend;
			g.FillRectangle(brush, secondRect);
			brush.Dispose();
		}
		protected virtual void DrawWaitingRectWinDef(Graphics g, NWaitingBarRenderInfo info)
		{
			if(info.m_hTheme == IntPtr.Zero)
				return;

			// The theme part is chosen by orientation; the state value stays the same for both
			// parts.
			int		iPartId = 0; 
			int TP_PARTPOS = 1;

			switch(info.m_Properties.m_Orientation)
			{
				case Orientation.Horizontal:
					iPartId = 3;
					break;
				case Orientation.Vertical:
					iPartId = 4;
					break;
			}

			NUxTheme.DrawThemeBackground(WindowClass.Indicator, g, iPartId, TP_PARTPOS, info.m_BarRect);

			// The wrapped piece is drawn only when GetWaitingRect set it to a non-empty rectangle.
			if(info.m_SupplementaryRect != Rectangle.Empty)
				NUxTheme.DrawThemeBackground(WindowClass.Indicator, g, iPartId, TP_PARTPOS, info.m_SupplementaryRect);
		}
		/// <summary>
		/// Gets the waiting gradient blend.
		/// </summary>
		protected virtual ColorBlend GetBlend()
		{
			ColorBlend blend = new ColorBlend();
			
			// The three stops put the window color at both ends and the waiting color in the
			// middle, so the band fades in and back out.
			float [] posArray = new float[]{0, 0.5f, 1};
			Color color = GetWaitingColor();
			Color backColor = m_Palette.m_ColorTable.m_Window.Color;                     

			blend.Colors = new Color[]{backColor, color, backColor};
			blend.Positions = posArray;
			
			return blend;
		}
		/// <summary>
		/// Gets the current waiting color.
		/// </summary>
		/// <returns></returns>
		protected virtual Color GetWaitingColor()
		{                
			return m_Palette.m_ColorTable.FocusedItemFore.Color;                     
		}
		/// <summary>
		/// Calculates the waiting rectangle based on the current waiting step.
		/// </summary>
		/// <param name="info"></param>
		protected void GetWaitingRect(NWaitingBarRenderInfo info)
		{
			Rectangle progressRectangle = info.m_ProgressRect;
			
			int localWaitingStep = info.m_Properties.m_WaitStep;
			int cutSize = 0;

			// This is reset on every call, so a wrapped piece from an earlier step is not drawn
			// again once the band no longer wraps.
			info.m_SupplementaryRect = Rectangle.Empty;

			switch(info.m_Properties.m_Orientation)
			{
				case Orientation.Horizontal:
					cutSize = Math.Min(progressRectangle.Width, info.m_Properties.m_Width);

                    Rectangle firstRect = new Rectangle(
						progressRectangle.Left + localWaitingStep, 
						progressRectangle.Top, 
						cutSize, 
						progressRectangle.Height);

					// The band is clipped at the far end. Example: length 100, band width 30, step
					// 80 gives cutSize 30 and a visible width of min(20, 30) = 20. A step at or
					// past the end makes this zero or negative, and the next line clamps it to 0.
					firstRect.Width = Math.Min(progressRectangle.Width - localWaitingStep, firstRect.Width);
					firstRect.Width = Math.Max(0, firstRect.Width);
                    
					info.m_BarRect = firstRect;
									
					// The clipped remainder wraps to the start. In the example, 30 - 20 = 10,
					// giving a 10-pixel piece at the left edge. With no clipping the remainder is
					// 0, and no piece is made.
					int secondSize = cutSize - firstRect.Width;
					if(secondSize <= 0)
						return;

					info.m_SupplementaryRect = new Rectangle(progressRectangle.Left , 
						progressRectangle.Top, 
						secondSize, 
						progressRectangle.Height);

					break;
				case Orientation.Vertical:
					cutSize = Math.Min(progressRectangle.Height, info.m_Properties.m_Width);

					Rectangle firstRectangle = new Rectangle(
						progressRectangle.Left, 
						progressRectangle.Top + localWaitingStep, 
						progressRectangle.Width, 
						cutSize);

					// Same clipping as the horizontal case, applied to height and measured from
					// the top.
					firstRectangle.Height = Math.Min(progressRectangle.Height - localWaitingStep, firstRectangle.Height);
					firstRectangle.Height = Math.Max(0, firstRectangle.Height);

					info.m_BarRect = firstRectangle;

					int mySecondSize = cutSize - firstRectangle.Height;
					if(mySecondSize <= 0)
						return;

					info.m_SupplementaryRect = new Rectangle(progressRectangle.Left, 
						progressRectangle.Top, 
						progressRectangle.Width, 
						mySecondSize);
					break;
			}
		}
	}
}
