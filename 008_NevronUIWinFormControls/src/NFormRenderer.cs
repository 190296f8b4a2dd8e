/*
 * Draws a custom window frame: a caption strip across the top, plus left, right and bottom
 * borders. Render reads the window size from m_Controller and derives the caption and client
 * rectangles from the thicknesses in appearance. It then draws the caption and the frame, in that
 * order. Each part is painted from the active or inactive segmented skin image when one is loaded.
 * Otherwise it falls back to gradients and lines in palette colours. The caption is composed in an
 * offscreen bitmap and copied to the target device context, while the frame is painted straight
 * onto the Graphics. ShowWindow separately toggles the visible bit in the window style.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Collections;
using System.Windows.Forms.Design;

using Nevron.Utility;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{	
	/// <summary>
	/// Render and its helpers dereference m_Controller, appearance, m_Palette and captionCache with
	/// no null checks, so all four must be assigned before drawing.
	/// </summary>
	public class NFormRenderer
	{
	#region Constructors

		public NFormRenderer()
		{
		}
	#endregion
	
	#region Methods
	#region Drawing Methods

		/// <summary>
		/// Renders the form
		/// </summary>
		public virtual void Render(Graphics g)
		{
			// 1. Calculate the Form's bounds
			FormBounds = m_Controller.m_WindowBounds;

			#region Setup bounds
			// Rectangles are in window coordinates with the origin at the top-left corner. For a
			// 400x300 window with caption 24 and borders 4, the caption is (0,0,400,24) and the
			// client area is (4,24,392,272).
			int captionHeight = appearance.m_CaptionHeight;
			CaptionBounds = new Rectangle(0, 0, FormBounds.Width, captionHeight);
			ClientBounds = new Rectangle(appearance.m_BorderThicknessLeft, captionHeight, FormBounds.Width-(appearance.m_BorderThicknessLeft + appearance.m_BorderThicknessRight), FormBounds.Height - (captionHeight+appearance.m_BorderThicknessBottom));
			#endregion

			#region Render Functions
			// 3 Draw the caption
			this.DrawCaption(g);

			// 4 Draw the frame
			this.DrawFrame(g);
			#endregion
		}

		/// <summary>
		/// Renders the caption.
		/// </summary>
		/// <param name="g">Graphics.</param>
		public virtual void DrawCaption(Graphics g)
		{
			int width = this.CaptionBounds.Width;
			int height = this.CaptionBounds.Height;
			// An empty caption (for example, caption height 0) skips the bitmap, text, image and
			// buttons entirely.
			if (width <= 0 || height <= 0)
				return;

			Graphics gr = g;
			
			// All caption layers go into a bitmap the size of CaptionBounds, then are copied in
			// one step, so the caption appears at once rather than layer by layer.
			NMemoryGraphics nmg = new NMemoryGraphics(g, this.CaptionBounds.Size);
			Graphics gr2 = nmg.Graphics;
			nmg.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			
			// The same skin image serves both the caption and the frame. The caption uses only its
			// top three segments.
			NSegmentedImage segImage = IsActive ? this.appearance.m_ActiveFormFrameImage : this.appearance.m_InactiveFormFrameImage;

			// 2. Check custom image
			ImageMissing = segImage == null || segImage.Image == null;

			if (!ImageMissing)
			{
				// 2.1 Paint the custom image and return
				segImage.Paint(gr2, this.CaptionBounds, ImageSegment.TopLeft | ImageSegment.Top | ImageSegment.TopRight);
			}
			else
			{
				// 2.2 Raw paint caption backgound
				Color c0 = IsActive ? this.m_Palette.m_ColorTable.m_Caption.Color : this.m_Palette.m_ColorTable.m_Caption.Light;
				Color c1 = this.m_Palette.m_ColorTable.m_Caption.LightLight;
				Color c2 = this.m_Palette.m_ColorTable.m_Caption.Dark;

				Rectangle colorRect = this.CaptionBounds;
				// The gradient rectangle extends one pixel past the caption on every side. The
				// vertical gradient therefore runs from y=-1 to y=Height+1, with c0 at the top and
				// c1 at the bottom.
				colorRect.Inflate(1,1);
				LinearGradientBrush lgb = new LinearGradientBrush(colorRect, c0, c1, 90);
				gr2.FillRectangle(lgb, colorRect);
				lgb.Dispose();

				Pen p = NGdiCache.SharedPen;
				p.Color = c2;

				// Draw the borders
				Rectangle r = this.CaptionBounds;
				// DrawRectangle covers Width+1 by Height+1 pixels. Shrinking the width keeps the
				// right edge inside the bitmap. Growing the height pushes the bottom edge outside
				// it, so only the top and sides show. The bottom line is drawn separately below:
				// full width when maximized, otherwise inset by the border thicknesses.
				r.Width-=1;
				r.Height+=1;
				gr2.DrawRectangle(p, r);

				// Draw a line at the bottom.
				if (m_Controller.m_WindowState == FormWindowState.Maximized)
					gr2.DrawLine(p, 0, this.CaptionBounds.Bottom-1, this.CaptionBounds.Width-1, this.CaptionBounds.Bottom-1);
				else
					gr2.DrawLine(p, appearance.m_BorderThicknessLeft, this.CaptionBounds.Bottom-1, this.CaptionBounds.Width-appearance.m_BorderThicknessRight-1, this.CaptionBounds.Bottom-1);
			}

			// 3. Paint the text
			DrawCaptionText(gr2);

			// 4. Draw the Caption image
			this.DrawCaptionImage(gr2);

			// 5. Draw the caption buttons
			this.DrawCaptionButtons(gr2);

			// The caption was drawn at the origin of a bitmap the same size as CaptionBounds,
			// which also starts at (0,0). It is therefore copied 1:1 to (0,0) of the target, but
			// only when the memory bitmap exists.
			if (nmg.HBitmap != IntPtr.Zero)
			{
				IntPtr gHDC = gr.GetHdc();
				NGdi32.BitBlt(gHDC, 0,0,width,height, nmg.DC, 0,0,SRCCOPY);
				gr.ReleaseHdc(gHDC);
			}
			nmg.Dispose();
		}
		
		/// <summary>
		/// Renders the frame.
		/// </summary>
		/// <param name="g">Graphics.</param>
		public virtual void DrawFrame(Graphics g)
		{
			NSegmentedImage segImage	= IsActive ? this.appearance.m_ActiveFormFrameImage : this.appearance.m_InactiveFormFrameImage;

			// 2. Check custom image
			ImageMissing = segImage == null || segImage.Image == null;

			// 3. This should exclude the clipping for Region
			if (!ImageMissing)
			{
				// The skin is painted across the whole FormBounds. Excluding the client rectangle
				// from the clip keeps the image off the client area. Only the bottom and side
				// segments are used, because the caption already painted the top ones.
				g.ExcludeClip(ClientBounds);
				// 4. Draw custom image and exit
				segImage.Paint(g, this.FormBounds, ImageSegment.Bottom | ImageSegment.Left | ImageSegment.Right | ImageSegment.BottomRight | ImageSegment.BottomLeft); 
				return;
			}
			else
			{
				// 5. Draw default frame
				this.ComputeFrameBounds();

				// Each border is filled with the light colour, leaving a one-pixel edge on each
				// side. Dark lines are then drawn on those edges.
				Color c0 = this.m_Palette.m_ColorTable.m_Caption.Dark;
				Color c1 = this.m_Palette.m_ColorTable.m_Caption.LightLight;

				Pen p = NGdiCache.SharedPen;
				SolidBrush sb = NGdiCache.SharedBrush;

				p.Color = c0;
				sb.Color = c1;

				// Draw each border
				Rectangle r;
				Rectangle brect;

				int bw = this.LeftFrameBounds.Width;
				int bh = this.LeftFrameBounds.Height;
				if (bw > 0 && bh > 0)
				{
					r = this.LeftFrameBounds;
					if (bw > 2)
					{
						brect = new Rectangle(r.Left+1, r.Top, bw-2, bh+1);
						g.FillRectangle(sb, brect);
					}
					// The side lines start one pixel above the border so they meet the line drawn
					// at the caption's bottom row.
					g.DrawLine(p, r.Left, r.Top-1, r.Left, r.Bottom-1);
					g.DrawLine(p, r.Right-1,r.Top-1 ,r.Right-1 ,r.Bottom);
				}

				bw = this.RightFrameBounds.Width;
				bh = this.RightFrameBounds.Height;
				if (bw > 0 && bh > 0)
				{
					r = this.RightFrameBounds;
					if (bw > 2)
					{
						brect = new Rectangle(r.Left+1, r.Top, bw-2, bh+1);
						g.FillRectangle(sb, brect);
					}
					g.DrawLine(p, r.Left, r.Top-1, r.Left, r.Bottom-1);
					g.DrawLine(p, r.Right-1,r.Top-1 ,r.Right-1 ,r.Bottom-1);
				}

				bw = this.BottomFrameBounds.Width;
				bh = this.BottomFrameBounds.Height;
				if (bw > 0 && bh > 0)
				{
					r = this.BottomFrameBounds;
					if (bh > 2)
					{
						brect = new Rectangle(r.Left+1, r.Top+1, bw-2, bh-2);
						g.FillRectangle(sb, brect);
					}

					g.DrawLine(p, r.Left, r.Top, r.Left, r.Bottom-1);
					// The dark top line of the bottom border spans only the part under the client
					// area. With width 400 and side borders of 4, it runs from x=4 to x=396.
					g.DrawLine(p, r.Left+this.LeftFrameBounds.Width, r.Top, r.Right-this.RightFrameBounds.Width, r.Top);
					g.DrawLine(p, r.Right-1,r.Top ,r.Right-1 ,r.Bottom-1);
					g.DrawLine(p, r.Left+1, r.Bottom-1, r.Right-2, r.Bottom-1);

					// Second step
					p.Color = c1;
					// Light lines over the top edge under each side border (x=1..2 and x=397..398
					// in the 400-wide example) make the side borders look continuous into the
					// bottom border.
					g.DrawLine(p, r.Left+1, r.Top, r.Left+this.LeftFrameBounds.Width-2, r.Top);
					g.DrawLine(p, r.Right-this.RightFrameBounds.Width+1, r.Top, r.Right-2, r.Top);
				}
			}
		}

		#endregion

		#region Other Methods

		/// <summary>
		/// Releases the controller, appearance and palette, and resets the caption cache. Nothing
		/// can be rendered afterwards until they are assigned again.
		/// </summary>
		public void ClearReferencese()
		{
			m_Controller = null;
			appearance = null;
			m_Palette = null;
			captionCache.Reset();
		}

		#endregion

		#region NonPublic Methods

		internal void DrawCaptionButtons(Graphics g)
		{
			// Entries in the caption bar's list that are not NFrameCaptionButton are skipped.
			ArrayList buttons = m_Controller.m_CaptionBar.m_Buttons;
			int count = buttons.Count;
			for (int i = 0; i < count; i++)
			{
				NFrameCaptionButton btn = buttons[i] as NFrameCaptionButton;
				if (btn == null)
					continue;

				DrawCaptionButton(g, btn);
			}
		}
		/// <summary>
		/// Draws a particular button
		/// </summary>
		/// <param name="g"></param>
		/// <param name="item"></param>
		internal virtual void DrawCaptionButton(Graphics g, NFrameCaptionButton item)
		{
			int id = item.Id;
			// check for an image set
			NUIItemImageSet ims = null;
			// Ids 20, 9, 8 and 21 take their image set from appearance instead of from the button.
			// Id 9 picks the maximize set only in the Normal window state and the restore set in
			// any other state. All other ids use the button's own ImageSet.
			switch (id)
			{
				case 20:
					ims = this.appearance.m_HelpImageSet;
					break;
				case 9:
					ims = (m_Controller.m_WindowState == FormWindowState.Normal) ? this.appearance.m_MaximizeImageSet : this.appearance.m_RestoreImageSet;
					break;
				case 8:
					ims = this.appearance.m_MinimizeImageSet;
					break;
				case 21:
					ims = this.appearance.m_PinImageSet;
					break;
				default:
					ims = item.ImageSet;
					break;
			}

			// Otherwise use the default image
			if (ims != null)
			{
				Image resultImage = this.IsActive ? ims.NormalImage : ims.InactiveImage;

				// The Hot, Disabled and Pressed states replace the image chosen by IsActive,
				// whatever the activation state. Normal keeps the active or inactive image.
				switch (item.ItemState)
				{
					case ItemState.Hot:
						resultImage = ims.HotImage;
						break;
					case ItemState.Disabled:
						resultImage = ims.DisabledImage;
						break;
					case ItemState.Pressed:
						resultImage = ims.PressedImage;
						break;
				}

				// A missing image set, or a null image for the current state, falls through to
				// drawing the button with a glyph.
				if (resultImage != null)
				{					
					g.DrawImage(resultImage, item.Bounds);
					return;
				}
			}

			Color mainColor = Color.Empty;
			Color paintColor = Color.Empty;
			Color border = Color.Empty;
			bool renderBackground = true;

			// Normal and Disabled buttons draw only the glyph, in the caption text colour. Hot and
			// Pressed buttons get a vertical gradient background with a dark border, and the glyph
			// is drawn in the highlight text colour.
			switch (item.ItemState)
			{
				case ItemState.Normal:
				case ItemState.Disabled:
					#region Normal or Disabled
					renderBackground = false;
					border = this.m_Palette.m_ColorTable.m_CaptionText.Color;
					#endregion
					break;
				case ItemState.Hot:
					#region Hot
					mainColor = this.m_Palette.m_ColorTable.m_HotGradientBegin.Color;
					paintColor = this.m_Palette.m_ColorTable.m_HotGradientEnd.Color;
					border = this.m_Palette.m_ColorTable.m_HighlightText.Color;
					#endregion
					break;
				case ItemState.Pressed:
					#region Pressed
					mainColor = this.m_Palette.m_ColorTable.m_PressedGradientBegin.Color;
					paintColor = this.m_Palette.m_ColorTable.m_PressedGradientEnd.Color;
					border = this.m_Palette.m_ColorTable.m_HighlightText.Color;
					#endregion
					break;
			}

			g.SmoothingMode = SmoothingMode.Default;
			Rectangle r = item.Bounds;
			if (renderBackground)
			{
				LinearGradientBrush lgb = new LinearGradientBrush(r, mainColor, paintColor, 90);
				g.FillRectangle(lgb, r);
				lgb.Dispose();

				Pen p = NGdiCache.SharedPen;
				p.Color = this.m_Palette.m_ColorTable.m_Caption.Dark;
				g.DrawRectangle(p, r);
			}

			CommonGlyphs glyph = item.Glyph;
			Size glyphSize = item.GlyphSize;
			r = NLayoutHelper.CenterRect(r, glyphSize);

			// When the window is maximized, a Minimize glyph is swapped for PinDown. When it is
			// minimized, a Maximize glyph is swapped likewise. The swap happens only if the button
			// does not use a user colour. The swapped glyph's rectangle grows by one pixel on each
			// side.
			if (glyph == CommonGlyphs.Minimize && !item.m_GlyphUsesUserColor)
			{
				if (m_Controller.m_WindowState == FormWindowState.Maximized)
				{
					glyph = CommonGlyphs.PinDown;
					r.Inflate(1,1);
				}
			}
			else if (glyph == CommonGlyphs.Maximize && !item.m_GlyphUsesUserColor && m_Controller.m_WindowState == FormWindowState.Minimized)
			{
				glyph = CommonGlyphs.PinDown;
				r.Inflate(1,1);
			}

			NGlyphRenderer.DrawGlyph(g, r, glyph, border, true);
		}
		/// <summary>
		/// Draws the Caption text
		/// </summary>
		/// <param name="g"></param>
		internal virtual void DrawCaptionText(Graphics g)
		{
			// Text, image and their bounds all come from captionCache. An empty text rectangle or
			// a null CaptionFont draws no text.
			Rectangle textRect = captionCache.TextBounds;
			if (textRect.Width <= 0 || textRect.Height <= 0)
				return;

			Color mainColor = Color.Empty;
			Color borderColor = Color.Empty;
			Color highlightColor = Color.Empty;
			Color shadowColor = Color.Empty;
				
			Font font = appearance.CaptionFont;
			if (font == null)
				return;

			g.TextRenderingHint = appearance.m_TextRenderingHint;
			int format = appearance.m_TextFormat.FormatMask;
			
			// With a skin image, the appearance colours are used as they are, even if Empty.
			// Without one, each Empty appearance colour falls back to a palette shade: a grayed
			// caption text colour when inactive.
			if (!ImageMissing)
				mainColor = this.IsActive ? this.appearance.m_ActiveCaptionTextColor : this.appearance.m_InactiveCaptionTextColor;
			else if (IsActive)
			{
				if (this.appearance.m_ActiveCaptionTextColor != Color.Empty)
					mainColor = this.appearance.m_ActiveCaptionTextColor;
				else
					mainColor = this.m_Palette.m_ColorTable.m_CaptionText.Color;

				if (this.appearance.m_ActiveCaptionTextHighlightColor != Color.Empty)
					highlightColor = this.appearance.m_ActiveCaptionTextHighlightColor;
				else
					highlightColor = this.m_Palette.m_ColorTable.m_CaptionText.DarkDark;
			}
			else
			{
				if (this.appearance.m_InactiveCaptionTextColor != Color.Empty)
					mainColor = this.appearance.m_InactiveCaptionTextColor;
				else
					mainColor = this.m_Palette.m_ColorTable.m_CaptionText.GetGrayed(-50);

				if (this.appearance.m_InactiveCaptionTextShadowColor != Color.Empty)
					shadowColor = this.appearance.m_InactiveCaptionTextShadowColor;
				else
					shadowColor  = this.m_Palette.m_ColorTable.m_CaptionText.Dark;
			}

			// With shadows on, the text is first drawn one pixel right and down in the border
			// colour, then drawn again in place in the main colour. The shadow pass is skipped if
			// that colour is Empty.
			if (!appearance.m_CaptionTextShadow)
			{
				NTextRenderer.DrawText(g, font, textRect, captionCache.Text, mainColor, format, TextOrientation.Horizontal);
				return;
			}
			else
			{
				if (!ImageMissing)
					borderColor = this.IsActive ? this.appearance.m_ActiveCaptionTextHighlightColor : this.appearance.m_InactiveCaptionTextShadowColor;
				else if (IsActive)
				{
					if (this.appearance.m_ActiveCaptionTextHighlightColor != Color.Empty)
						borderColor = this.appearance.m_ActiveCaptionTextHighlightColor;
					else
						borderColor = this.m_Palette.m_ColorTable.m_CaptionText.DarkDark;
				}
				else if (this.appearance.m_InactiveCaptionTextShadowColor != Color.Empty)
					borderColor = this.appearance.m_InactiveCaptionTextShadowColor;
				else
					borderColor = this.m_Palette.m_ColorTable.m_CaptionText.Dark;
				
				#region Draw Shadow
				if (borderColor != Color.Empty)
				{
					// The offset is undone so the main text uses the unshifted rectangle.
					textRect.Offset(1, 1);
					NTextRenderer.DrawText(g, font, textRect, captionCache.Text, borderColor, format, TextOrientation.Horizontal);
					textRect.Offset(-1, -1);
				}
				#endregion

				NTextRenderer.DrawText(g, font, textRect, captionCache.Text, mainColor, format, TextOrientation.Horizontal);
			}
		}

		internal void DrawCaptionImage(Graphics g)
		{
			// Draws the cached caption image at its cached bounds. If there is no image, nothing
			// is drawn.
			Image img = this.captionCache.Image;
			if (img == null)
				return;

			g.DrawImage(img, captionCache.ImageBounds);
		}

		/// <summary>
		/// Recalculates the borders
		/// </summary>
		internal void ComputeFrameBounds()
		{
			Rectangle bodyBounds = FormBounds;

			int captionHeight = appearance.m_CaptionHeight;

			// For a 400x300 window with caption 24 and borders 4, this gives Left (0,24,4,272),
			// Bottom (0,296,400,4) and Right (396,24,4,272).
			LeftFrameBounds = new Rectangle(
				0,
				captionHeight,
				appearance.m_BorderThicknessLeft,
				bodyBounds.Height-(captionHeight+appearance.m_BorderThicknessBottom));

			BottomFrameBounds = new Rectangle(
				0,
				bodyBounds.Height - appearance.m_BorderThicknessBottom,
				bodyBounds.Width, 
				appearance.m_BorderThicknessBottom);

			// The right border's height is copied from LeftFrameBounds, so the left border must be
			// computed first.
			RightFrameBounds = new Rectangle(
				bodyBounds.Width  - appearance.m_BorderThicknessRight,
				appearance.m_CaptionHeight,
				appearance.m_BorderThicknessRight,
				LeftFrameBounds.Height);
		}

		internal void ShowWindow(bool show) 
		{
			IntPtr hform = this.m_Controller.m_WindowHandle; 
			// Only the WS_VISIBLE bit is set or cleared. Every other style bit is written back
			// unchanged.
			long l = NUser32.GetWindowLong(hform, GWL_STYLE);

			long newWS;

			if (show == false)
				newWS = (l&~WS_VISIBLE);
			else
				newWS = (l|WS_VISIBLE);

			NUser32.SetWindowLong(hform, GWL_STYLE, (IntPtr)newWS); 
		}
		#endregion
		#endregion

		#region Members

		/// <summary>
		/// SRCCOPY is the BitBlt raster operation that copies source pixels directly. GWL_STYLE and
		/// WS_VISIBLE are the Win32 window-style index and its visibility bit.
		/// </summary>
		private const uint SRCCOPY = 0x00CC0020;
		private const int GWL_STYLE = -16;
		private const uint WS_VISIBLE = 0x10000000;

		/// <summary>
		/// Supplies the window bounds, window state, window handle and caption-bar buttons read
		/// while drawing.
		/// </summary>
		internal l1lI111Ill m_Controller;
		internal NFrameAppearance appearance;

		internal Rectangle FormBounds;
		internal Rectangle CaptionBounds;
		internal Rectangle LeftFrameBounds;
		internal Rectangle BottomFrameBounds;
		internal Rectangle RightFrameBounds;
		internal Rectangle ClientBounds;

		/// <summary>
		/// Holds the caption text, the caption image and the bounds each is drawn in.
		/// </summary>
		internal NUIItemRenderCache captionCache;
		internal NPalette m_Palette;
		internal bool IsActive;
		internal bool IsLayoutPending = false; 
		/// <summary>
		/// Set by both DrawCaption and DrawFrame, and read by DrawCaptionText to choose how text
		/// colours are resolved.
		/// </summary>
		internal bool ImageMissing;

		#endregion
	}	
}
