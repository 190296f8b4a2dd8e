namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;

    using Nevron.UI;
    using Nevron.UI.WinForm.Controls;

    /// <summary>
    /// The NExpanderRenderer class is a drawing class, responsible for 
    /// the rendering of the NExpander control. It uses NUIPalette as
    /// a color data provider.
    /// </summary>
    public partial class NExpanderRenderer : NUIRenderer
    {
		#region Static Methods

		/// <summary>
		/// A static constructor that initializes the renderers.
		/// </summary>
		static NExpanderRenderer()
		{
			// The static constructor builds the three shared renderer instances once per
			// application domain, before any of them is first used.
			Default = new NDefaultExpanderRenderer();
			Alternate = new NAlternateExpanderRenderer();
			Extended = new NExtendedExpanderRenderer();
		}
		
		#endregion

        #region Constructor
        /// <summary>
        /// The renderer starts detached. Render attaches it to an expander on every call, so one
        /// instance can be shared between several controls.
        /// </summary>
        public NExpanderRenderer()
        {
            this.m_Expander = null;
        }
        #endregion

        #region Overrides		
        /// <summary>
        /// The palette comes from the attached expander in Attach, so this renderer creates no
        /// palette of its own.
        /// </summary>
        protected override void CreatePaletteCore()
        {
        }
        #endregion

        #region Public methods

        /// <summary>
        /// Renders the specified expander on the specified graphics
        /// </summary>
        public virtual void Render(Graphics g, NExpander expander, bool drawBackground)
        {
            // attach to the specified expander
            this.Attach(expander);

            // draw the background
            if (drawBackground)
            {
                // A background image, when set, replaces DrawBackground. It is painted only in the
                // area below the header that GetClientRect returns.
                if (m_Expander.m_Background.Image != null)
                    m_Expander.m_Background.Paint(g, this.GetClientRect(), ImageSegment.All);
                else
                    this.DrawBackground(g);
            }

            // draw the header background
            if (m_Expander.m_HeaderBackground.Image != null)
            {
                // A header image replaces the path-based header background, so no header path is
                // created in that case.
                m_Expander.m_HeaderBackground.Paint(g, m_Expander.ElementBounds);
            }
            else
            {
                // draw the background
                m_HeaderPath = this.GetHeaderPath();
                // m_HeaderPath is valid only while DrawHeaderBackground runs. Overrides must not
                // keep a reference to it, because it is disposed right after.
                this.DrawHeaderBackground(g);
                m_HeaderPath.Dispose();
            }

            // draw the text
            this.DrawHeaderText(g);

            // draw the arrow
            this.DrawHeaderArrow(g);

            // draw the focus rect
            if (m_Expander.FocusRect && m_Expander.Focused)
                this.DrawHeaderFocusRect(g);

            // draw the image
            this.DrawHeaderImage(g);
		}

		#endregion

		#region Virtual Methods

		/// <summary>
		/// Renderer attaches to the specified expander control
		/// </summary>
		protected virtual void Attach(NExpander ex)
		{
			// Attach must run before any Draw method, because they all read m_Expander, m_Enabled
			// and m_Palette instead of taking the expander as a parameter.
			m_Expander = ex;
			m_Enabled = ex.Enabled;

			// get the palette from the expander
			m_Palette = ex.m_Palette;
		}

		/// <summary>
		/// Draws the expander background
		/// </summary>
		protected internal virtual void DrawBackground(Graphics g)
		{
		}

		/// <summary>
		/// Draws the expander header background
		/// </summary>
		protected internal virtual void DrawHeaderBackground(Graphics g)
		{
		}

		/// <summary>
		/// Draws the expander header text
		/// </summary>
		protected virtual void DrawHeaderText(Graphics g)
		{
			NUIItemRenderCache cache = m_Expander.m_HeaderTextItem.GetRenderCache(g);
			Rectangle bounds = cache.TextBounds;

			// The header text, the focus rectangle and the glyph all share this palette entry, so
			// header elements stay the same colour.
			Color textColor = m_Palette.m_ColorTable.m_ControlText.Color;

			// adjust the text brightness on hover
			switch (m_Expander.m_HeaderTextItem.ItemState)
			{
				case ItemState.Hot:
				case ItemState.Pressed:
					// Brightness is the HSL lightness, from 0 to 1. Dark text below 0.4 is
					// lightened by 100 and lighter text is darkened by 50, so hovering always
					// gives a visible change.
					float brightness = textColor.GetBrightness();
					if (brightness < 0.4f)
					{
						textColor = NColorHelper.IncreaseBrightness(textColor, 100);
					}
					else
					{
						textColor = NColorHelper.IncreaseBrightness(textColor, -50);
					}
					break;
				default:
					break;
			}

			NTextRenderer.DrawText(
				g, 
				cache.Font,
				bounds, 
				cache.Text,
				textColor,
				NGdiTextFormat.Default.FormatMask, 
				TextOrientation.Horizontal);
		}

		/// <summary>
		/// Draws the expander header focus rect
		/// </summary>
		protected virtual void DrawHeaderFocusRect(Graphics g)
		{
			// The focus rectangle is inset 2 pixels on every side. It is then shrunk by one more
			// pixel at the right and bottom, so an outline drawn on the last row and column stays
			// inside the header.
			Rectangle rect = m_Expander.ElementBounds;

			rect.Inflate(-2, -2);
			rect.Width--;
			rect.Height--;
            
            // draw the focus rect
			NBorderRenderer.DrawFocusRect(g, rect, m_Palette.m_ColorTable.m_ControlText.Color);
		}

		/// <summary>
		/// Draws the expander header image
		/// </summary>
		protected virtual void DrawHeaderImage(Graphics g)
		{
			Image image = m_Expander.m_HeaderImage;
			if (image == null)
				return;

			// The whole source image is scaled into the rectangle from GetHeaderImageRect, so
			// images of any size fit the configured header image size.
			Rectangle imageBounds = new Rectangle(0, 0, image.Width, image.Height);

			Rectangle displayRect = this.GetHeaderImageRect();

			if (m_Enabled)
				NImageRenderer.DrawImage(g, image, imageBounds, displayRect, WrapMode.Clamp, false, 1f);
			else
				NImageRenderer.DrawImageDisabled(g, image, imageBounds, displayRect, WrapMode.Clamp);
		}

		/// <summary>
		/// Draws the expander header arrow
		/// </summary>
		protected virtual void DrawHeaderArrow(Graphics g)
		{
			// get the images
			ExpanderState state = m_Expander.m_State;
            ItemState itemState = m_Expander.m_HeaderTextItem.ItemState;
			Image image = null;
			// Pressed counts as hovered, so the hover arrow image stays visible while the mouse
			// button is held down.
			bool hoverState = (itemState == ItemState.Hot || itemState == ItemState.Pressed);

			bool xpState = this.m_Palette.IsXPThemeEnabled;

			// Two image sets are kept. The one used depends on whether the palette reports the XP
			// theme as enabled.
			NExpanderArrowImageSet imageSet = xpState ? m_Expander.m_ArrowImageSetCollapsed : m_Expander.m_ArrowImageSetExpanded;

			// Any state other than Collapsed or Expanded leaves image null, so the header falls
			// back to the drawn glyph.
			switch (state)
			{
				case ExpanderState.Collapsed:
					// A disabled expander always shows the normal image and never the hover one.
					// The image is then drawn greyed below.
					if(m_Enabled)
						image = hoverState ? imageSet.m_ExpandHot : imageSet.m_ExpandNormal;
					else
						image = imageSet.m_ExpandNormal;
					break;

				case ExpanderState.Expanded:
					if (m_Enabled)
						image = hoverState ? imageSet.m_CollapseHot : imageSet.m_CollapseNormal;
					else
						image = imageSet.m_CollapseNormal;
					break;
			}

			// When the active set has no image for this state, a round glyph is drawn instead.
			if (image == null)
			{
				// draw the glyph
				DrawHeaderArrowGlyph(g);
			}
			else
			{
				// draw the image
				Rectangle rect = GetHeaderArrowRect(image.Size, true);

				Rectangle imageRect = new Rectangle(0, 0, image.Width, image.Height);

				if (m_Enabled)
					NImageRenderer.DrawImage(g, image, imageRect, rect, WrapMode.Clamp, false, 1f);
				else
					NImageRenderer.DrawImageDisabled(g, image, imageRect, rect, WrapMode.Clamp);
			}
		}

		/// <summary>
		/// Draws the expander header arrow glyph.
		/// </summary>
		protected virtual void DrawHeaderArrowGlyph(Graphics g)
		{
			// The glyph rectangle is inset 2 pixels and then widened by 1, so the ellipse outline
			// is not clipped at its right and bottom edges.
			Rectangle rect = this.GetHeaderArrowRect(NExpander.HeaderItem_ImageSize, false);

			rect.Inflate(-2, -2);
			rect.Width += 1;
			rect.Height += 1;

			Size glyphSize = new Size(8, 8);
			
			// fill the background

			SmoothingMode oldMode = g.SmoothingMode;

			// Antialiasing is turned on only for the ellipse and then restored. The arrow glyph is
			// drawn with the caller's original smoothing mode.
			g.SmoothingMode = SmoothingMode.AntiAlias;

			// The brush and pen are shared from NGdiCache and are recoloured here instead of being
			// created, so they must not be disposed.
			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = m_Palette.m_ColorTable.m_ControlGradientBegin.Color;

			Pen pen = NGdiCache.SharedPen;
			pen.Color = m_Palette.m_ColorTable.m_ControlBorder.Color;

			g.FillEllipse(brush, rect);
			g.DrawEllipse(pen, rect);

			g.SmoothingMode = oldMode;

			// draw the glyph
			rect = NLayoutHelper.CenterRect(rect, glyphSize);
			// The 8x8 glyph is nudged right 1 and up 1. For a collapsed header it is moved a
			// further 2 left and 2 down, ending at (-1, +1) from the centre.
			rect.Offset(1, -1);

			Direction direction = Direction.Unknown;

			switch (m_Expander.m_State)
			{
				case ExpanderState.Expanded:
					direction = Direction.Top;
					break;
				case ExpanderState.Collapsed:
					direction = Direction.Bottom;
					rect.Offset(-2, 2);
					break;
				default:
					break;
			}

			Color glyphColor = m_Palette.m_ColorTable.m_ControlText.Color;

            // lighten the glyph on hover
			switch (m_Expander.m_HeaderTextItem.ItemState)
			{
				case ItemState.Hot:
				case ItemState.Pressed:
					glyphColor = NColorHelper.IncreaseBrightness(glyphColor, 100);
					break;
				default:
					break;
			}

			NGlyphRenderer.DrawDoubleArrow(g, rect, direction, glyphColor);
		}

		/// <summary>
		/// Returns the path for the expander header
		/// </summary>
		protected virtual GraphicsPath GetHeaderPath()
		{
			// The outline has the top two corners cut by 2 pixels and square bottom corners. With
			// a border, the right and bottom edges move in by 1 pixel.
			GraphicsPath path = new GraphicsPath();

			Rectangle bounds = m_Expander.ElementBounds;
			int bw = m_Expander.DrawBorder ? 1 : 0;

			Point[] points = new Point[6];

			points[0] = new Point(bounds.Left, bounds.Top + 2);
			points[1] = new Point(bounds.Left + 2, bounds.Top);
			points[2] = new Point(bounds.Right - 2 - bw, bounds.Top);
			points[3] = new Point(bounds.Right - bw, bounds.Top + 2);
			points[4] = new Point(bounds.Right - bw, bounds.Bottom - bw);
			points[5] = new Point(bounds.Left, bounds.Bottom - bw);

			path.AddLines(points);
			path.CloseAllFigures();

			return path;
		}

		/// <summary>
		/// Returns the rectangle for the expander header image
		/// </summary>
		protected virtual Rectangle GetHeaderImageRect()
		{
			Size size = m_Expander.m_HeaderImageSize;
			Rectangle bounds = m_Expander.ElementBounds;
			
			// The image is centred vertically and never placed above the top edge. For example, a
			// 20 pixel header and a 16 pixel image give top = 2, and it is always 2 pixels from
			// the left.
			int top = Math.Max(0, (bounds.Height - size.Height) / 2);

			return new Rectangle(2, top, size.Width, size.Height);
		}

		/// <summary>
		/// Returns the rect for the header arrow
		/// </summary>
		protected virtual Rectangle GetHeaderArrowRect(Size glyphSize, bool forImage)
		{
			Rectangle bounds = m_Expander.ElementBounds;
			Size size = glyphSize;
			
			// The arrow is right-aligned 3 pixels from the header edge and centred vertically. For
			// example, Right = 200 and a width of 16 give X = 181.
			Rectangle arrowRect = new Rectangle(
				bounds.Right - size.Width - 3,
				bounds.Top + (bounds.Height - size.Height) / 2,
				size.Width,
				size.Height);

			if (!forImage)
			{
				bounds.X -= 1;
				arrowRect.Y -= 1;
			}
			else
				arrowRect.Y += (size.Height % 2);

			return arrowRect;
		}

		/// <summary>
		/// Returns the rectangle below the expander header
		/// </summary>
		protected virtual Rectangle GetClientRect()
		{
			Rectangle bounds = m_Expander.ElementBounds;
			Rectangle clientRect = m_Expander.ClientRectangle;

			// The area below the header fills the control height left after bounds.Bottom. It is
			// empty or negative when the header fills the control.
			return new Rectangle(
				0,
				bounds.Bottom,
				bounds.Width,
				clientRect.Height - bounds.Bottom
				);
		}
		#endregion

		#region Static Fields
		internal static NExpanderRenderer
			Default,
			Alternate, 
			Extended;
		#endregion

        #region Fields

        /// <summary>
        /// The expander being rendered
        /// </summary>
        internal NExpander
            m_Expander;

        internal bool
            m_Enabled;

        internal GraphicsPath
            m_HeaderPath;

        #endregion
    }
}
