using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	// <summary>
	/// This class represents a separator item used in a menu or a toolbar 
	/// container. A separator item can be configured to be vertial or horizontal.
	/// </summary>
	// ----------------------------------------------------------------------
	public class NSeparatorItem : NToolItem
	{
		#region Internal Constants
		/// <summary>
		/// Width in pixels that a horizontal-orientation separator reports as its preferred width.
		/// </summary>
		internal static		int 				SeparatorWidth 			= 7;
		/// <summary>
		/// Gap in pixels kept above and below the separator line; it is subtracted twice from the
		/// container height, so a 24 pixel container gives a 16 pixel tall separator.
		/// </summary>
		internal static		int 				SeparatorPadding 		= 4;
		#endregion

		#region Constructors And Finalizer
		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public NSeparatorItem()
		{}
		#endregion	

		#region Properties
		// ------------------------------------------------------------------
		/// <summary>
		/// LAYOUT.
		/// </summary>
		// ------------------------------------------------------------------
		public override Size MinimumSize
		{
			// The minimum size is always the preferred size, so a container can never shrink a
			// separator below what it measured.
			get{return PrefferedSize;}
			// Assignments are ignored on purpose, because the minimum size is tied to the
			// preferred size.
			set{}
		}
		#endregion

		#region Overrides
		// ------------------------------------------------------------------
		/// <summary>
		/// DEFAULTS.
		/// </summary>
		// ------------------------------------------------------------------
		protected override void		InitializeDefault()
		{
			// Base defaults run first so the separator specific values below overwrite them rather
			// than the other way round.
			base.InitializeDefault();

			// NOTIFY: the separator cannot be hovered
			Enabled = false;

			// The theme class, part and state select how the separator is drawn when theming is
			// used; the state stays at zero because a disabled separator has no hover or pressed
			// states.
			m_PartStateInfo.ClassId	= (int)ClassId.ToolStrip;
			m_PartStateInfo.PartId		= (int)ToolStripPartId.Separator;
			m_PartStateInfo.StateId	= (int)ToolStripSeparatorStateId.Normal;
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// LAYOUT.
		/// </summary>
		// ------------------------------------------------------------------
		protected override Size		CalcPreferredSize()
		{
			// sanity check
			if(Renderer == null)
				return Size.Empty;

			// The separator height follows the container, so it must be measured again whenever
			// the container is resized.
			Size itemSize = this.m_Container.Size;
 
			// calc the preffered size
			int width = 0, height = 0;

			// get the padding
			NPadding padding = m_Container.Padding;
			// A horizontal orientation follows the container height; a vertical one follows the
			// container width.
			if(Orientation == Orientation.Horizontal)
			{
				width	= SeparatorWidth;
				// For a container shorter than twice the padding this height goes negative, for
				// example 6 - 2 * 4 = -2.
				height	= itemSize.Height - 2 * SeparatorPadding;
			}
			else
			{
				width	= itemSize.Width - 2 * SeparatorPadding;
				height	= SeparatorWidth;
			}
			
			// Returns Size.Empty when there is no render engine.
			return new Size(width, height);
		}
		#endregion
	}

	// ----------------------------------------------------------------------
	// <summary>
	/// This class represents an event argeument that is used to convey
	/// additional information for a UI items event.
	/// </summary>
	// ----------------------------------------------------------------------
	public class UIItemEventArgs : EventArgs 
	{
		#region  Internal Data
		/// <summary>
		/// The item that raised the event; it is set once in the constructor and is read-only from
		/// outside the assembly.
		/// </summary>
		internal		NUIItem		m_Item;
		#endregion

		#region Constructors And Finalization
		// ------------------------------------------------------------------
		/// <summary>
		/// Event args constructor
		/// </summary>
		// ------------------------------------------------------------------
		public		UIItemEventArgs(NUIItem item)
		{
			this.m_Item = item;
		}
		#endregion

		#region Properties
		/// <summary>
		/// May be null if the event was raised with a null item.
		/// </summary>
		public			NUIItem		Item{get{return this.m_Item;}}
		#endregion
	}

	// ----------------------------------------------------------------------
	// <summary>
	/// This class represents an event argeument that is used to convey
	/// additional information for a UI items measure event.
	/// </summary>
	// ----------------------------------------------------------------------
	public class UIItemMeasureEventArgs : UIItemEventArgs 
	{
		#region  Internal Data
		/// <summary>
		/// Graphics to measure with; it belongs to the caller and must not be disposed by handlers.
		/// </summary>
		internal		System.Drawing.Graphics		m_Graphics;
		/// <summary>
		/// Starts as Size.Empty; handlers write the measured size here for the raiser to read back.
		/// </summary>
		internal		Size						m_Size;
		#endregion

		#region Constructors And Finalization
		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public		UIItemMeasureEventArgs(NUIItem item, System.Drawing.Graphics g):base(item)
		{
			this.m_Graphics = g;
		}
		#endregion

		#region Properties
		public	System.Drawing.Graphics		Graphics
		{
			get{return this.m_Graphics;}
		}
		public	Size		Size
		{
			get{return this.m_Size;}
			set{this.m_Size = value;}
		}
		#endregion
	}

	// ----------------------------------------------------------------------
	// <summary>
	/// This class determines the size of an UI element based on its content.
	/// It also calculates the bounds of the glyph and the text.
	/// The engine does not provides the glyph and text rendering capabilities.
	/// </summary>
	// ----------------------------------------------------------------------
	public class NUIItemLayout
	{
		/// <summary>
		/// Shared instance; Update stores per-call state in fields, so concurrent layouts on this
		/// instance would overwrite each other.
		/// </summary>
		public static readonly NUIItemLayout Default = new NUIItemLayout();

		#region Data Members

		/// <summary>
		/// Measured text size, raised to at least the minimum text size, swapped for vertical text
		/// and clipped to the available text bounds.
		/// </summary>
		internal Size m_TextSize;
		internal Size m_MinimumTextSize;

		// middle values
		internal bool m_bTreatAsOneEntity;
		/// <summary>
		/// Empty when the item has no render image, even if an image size is configured.
		/// </summary>
		internal Size m_ImageSize;
		/// <summary>
		/// Image plus text plus spacing, laid out according to the image text relation.
		/// </summary>
		internal Size m_ContentSize;
		internal Rectangle m_DisplayRectangle;

		// results
		internal Rectangle m_CombinedBounds;
		internal Rectangle m_AvailableTextBounds;
		internal Rectangle m_TextBounds;
		internal Rectangle m_AvailableImageBounds;
		internal Rectangle m_ImageBounds;

		// parameters  
		internal Image m_Image;
		internal Font m_Font;
		internal NGdiTextFormat m_GdiTextFormat;
		internal NGdiPlusTextFormat m_GdiPlusTextFormat;
		internal ImageTextRelation m_ImageTextRelation;
		internal TextOrientation m_TextOrientation;
		internal TextRenderMode m_TextRenderMode;
		internal string m_sText;
		internal int m_nImageTextSpacing;
		internal Graphics m_Graphics;
		internal ContentAlignment m_ContentAlign;
		internal ContentAlignment m_TextAlign;
		internal ContentAlignment m_ImageAlign;
		internal RightToLeft m_RightToLeft;
		internal ItemStyle m_ItemStyle;
		internal NUIItem m_Item;

		#endregion

		#region Constructors And Finalizer

		public NUIItemLayout() 
		{
		}

		#endregion

		#region Public Methods

		// ------------------------------------------------------------------
		/// <summary>
		/// Calculate the layout based on the proposed options. The output parameter is
		/// an updated cache, that contains all calculated parameters.
		/// </summary>
		// ------------------------------------------------------------------
		public virtual void CalculateLayout(Graphics g, NUIItem item, ref NUIItemRenderCache cache)
		{
			// update
			Update(item, g);

			// fill cache
			cache.ImageBounds		= this.m_ImageBounds;
			// The cache receives copies of the value-type results; Image, Font and the format
			// objects are passed by reference.
			cache.ImageSize			= this.m_ImageSize;
			cache.TextBounds		= this.m_TextBounds;
			cache.AvailableTextBounds = this.m_AvailableTextBounds;
			cache.TextSize			= this.m_TextSize;
			cache.Image				= this.m_Image;
			cache.Text				= this.m_sText;
			cache.Font				= this.m_Font;
			cache.GdiTextFormat		= this.m_GdiTextFormat;
			// The text format fields are only refreshed by MeasureText in their own render mode,
			// so the other one can still hold a value from an earlier call.
			cache.GdiPlusTextFormat	= this.m_GdiPlusTextFormat;
				    
			// store
			cache.DisplayRectangle	= this.m_DisplayRectangle;

			// clear out
			this.Reset();
		}
		#endregion

		#region Protected Virtual Methods

		// ------------------------------------------------------------------
		/// <summary>
		/// Caches all calculation parameters.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual void Update(NUIItem item, Graphics g)
		{
			// cache the item
			m_Item = item;

			// intial params
			m_RightToLeft = item.RightToLeft;
			m_ItemStyle = item.ItemStyle;
			// Text and image alignments are read here because GetImageBounds and GetTextBounds
			// read them as fields at the end of Update.
			m_TextAlign = m_Item.TextAlign;
			m_ImageAlign = m_Item.ImageAlign;

			// Applied after measuring so that short or empty text can still reserve space.
			m_MinimumTextSize = item.MinimumTextSize;
			m_Graphics = g;
			// The display rectangle and image size must be set before GetAvailableTextBounds,
			// which reads both.
			m_DisplayRectangle = item.GetDisplayRectangle();
			m_Image = item.GetRenderImage();
			// Image size counts as empty whenever there is no image, which later removes the image
			// text spacing.
			m_ImageSize = (m_Image != null) ? item.ImageSize : Size.Empty;
			m_sText = item.Text;
			m_ImageTextRelation = item.ImageTextRelation;
			m_TextOrientation = item.TextOrientation;
			m_TextRenderMode = item.TextRenderMode;

			// get available text bounds
			m_AvailableTextBounds = this.GetAvailableTextBounds();

			// neasure text
			m_TextSize = this.MeasureText();
			// The minimum size is applied before the vertical swap below, so it is given in
			// unrotated text space.
			m_TextSize.Width = Math.Max(
				m_MinimumTextSize.Width,
				m_TextSize.Width);
			m_TextSize.Height = Math.Max(
				m_MinimumTextSize.Height,
				m_TextSize.Height);

			// if vertical text
			switch(m_TextOrientation)
			{
				case TextOrientation.Vertical90:
				case TextOrientation.Vertical270:
					// Vertical text turns through 90 degrees, so its width and height trade
					// places; for example 40x12 becomes 12x40.
					m_TextSize = new Size(m_TextSize.Height, m_TextSize.Width);
					break;
			}
			// The text is clipped to the space left over after the image, spacing and text
			// margins.
			m_TextSize.Width = Math.Min(m_TextSize.Width, m_AvailableTextBounds.Width);
			m_TextSize.Height = Math.Min(m_TextSize.Height, m_AvailableTextBounds.Height);

			// switch by relation
			switch(m_ImageTextRelation)
			{
				case ImageTextRelation.None:
					// With no relation the image and text are not combined, so there is no
					// spacing, no content size and no combined bounds.
					m_nImageTextSpacing = 0;
					m_ContentSize = Size.Empty;
					m_CombinedBounds = Rectangle.Empty;
					m_bTreatAsOneEntity = false;
					break;
				default:
				{
					// translate the content alignment
					m_ContentAlign = m_Item.ContentAlign;

					// get spacing
					m_nImageTextSpacing = (m_TextSize == Size.Empty || m_ImageSize == Size.Empty) ? 0 : item.ImageTextSpacing;

					// get the complimentary size
					m_ContentSize = this.GetCombinedSize();
					
					// treat as one entity
					if(m_ImageTextRelation == 0)
						m_bTreatAsOneEntity = false;
					else
						m_bTreatAsOneEntity = item.TreatAsOneEntity;

					// translate the content
					ContentAlignment contentAlign = NLayoutHelper.RtlTranslateContent(
						m_RightToLeft, 
						m_ContentAlign);

					// get the bounds
					m_CombinedBounds = NLayoutHelper.GetContentBounds(m_DisplayRectangle, m_ContentSize, contentAlign);
					break;
				}
			}

			// calclate the image and text bounds
			m_ImageBounds = this.GetImageBounds();
			// Both bounds calls read the combined bounds and the treat-as-one-entity flag set
			// above, so they must run last.
			m_TextBounds = this.GetTextBounds();
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Clean references.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual void Reset()
		{
			// Drops the item and Graphics references so that the shared layout object does not
			// keep them alive after a call.
			m_Item = null;
			m_Graphics = null;
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Get the bounds within the item, available for the image.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual Rectangle GetAvailableImageBounds()
		{
			return m_DisplayRectangle;
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Get the bounds within the item, available for the text.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual Rectangle GetAvailableTextBounds()
		{
			// Carves out the space left for the text after the image and spacing are taken on the
			// side given by the relation.
			Rectangle displayRectangle = m_DisplayRectangle;
			Size imageSize = m_ImageSize;

			// by default give whole display rectnagle
			Rectangle availableRect = Rectangle.Empty;

			// calc image text spacing
			int nImageTextSpacing = 
				(m_ImageSize == Size.Empty) ? 
				0 : 
				m_Item.ImageTextSpacing;

			// get the available image bounds
			//
			switch(m_ImageTextRelation)
			{
				case ImageTextRelation.None:
					availableRect = displayRectangle;
					break;
				case ImageTextRelation.ImageBeforeText:
				{
					// adjust the bounds
					//
					int contentWidth = imageSize.Width + nImageTextSpacing;
									
					// For example a 100 pixel wide display with a 16 pixel image and 4 spacing
					// leaves text an 80 pixel strip starting 20 pixels in.
					availableRect = new Rectangle(
						displayRectangle.Left + contentWidth,
						displayRectangle.Top,
						displayRectangle.Width - contentWidth,
						displayRectangle.Height);
					break;
				}
				case ImageTextRelation.TextBeforeImage:
				{
					// adjust the bounds
					//
					availableRect = new Rectangle(
						displayRectangle.Left,
						displayRectangle.Top,
						displayRectangle.Width - (imageSize.Width + nImageTextSpacing),
						displayRectangle.Height);
					// An image taller or wider than the display rectangle makes the available
					// width or height negative here.
					break;
				}
				case ImageTextRelation.ImageAboveText:
				{
					availableRect = new Rectangle(
						displayRectangle.Left, 
						displayRectangle.Top + imageSize.Height + nImageTextSpacing, 
						displayRectangle.Width, 
						displayRectangle.Height - (imageSize.Height + nImageTextSpacing));
					break;
				}
				case ImageTextRelation.TextAboveImage:
				{
					availableRect = new Rectangle(
						displayRectangle.Left, 
						displayRectangle.Top, 
						displayRectangle.Width, 
						displayRectangle.Height - (imageSize.Height + nImageTextSpacing));
					break;
				}
			}

			// apply the text margins
			return NLayoutHelper.ApplyPadding(availableRect, m_Item.TextMargins);
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Measure the proposed text.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual Size	MeasureText()
		{
			// check text
			if(m_Graphics == null)
				return Size.Empty;

			// An image-only style never shows text, so it is treated as having none.
			if(m_ItemStyle == ItemStyle.Image)
				return Size.Empty;

			if(m_sText == null || m_sText.Length == 0)
				return Size.Empty;

			// create the size
			Size size = Size.Empty;

			// get the available text bounds
			Rectangle availableTextBounds = new Rectangle(Point.Empty, m_AvailableTextBounds.Size);

			// if vertical text
			switch(m_TextOrientation)
			{
				case TextOrientation.Vertical90:
				case TextOrientation.Vertical270:
					// For vertical text the width and height of the available space are swapped
					// before measuring, to match the text's own axes.
					availableTextBounds = new Rectangle(
						availableTextBounds.Left, 
						availableTextBounds.Top, 
						availableTextBounds.Height, 
						availableTextBounds.Width);
					break;
			}

			// set the text rendering hint
			m_Graphics.TextRenderingHint = m_Item.TextRenderingHint;

			// measure the text
			m_Font = m_Item.Font;
		
			switch(m_TextRenderMode)
			{
				case TextRenderMode.Gdi:
					m_GdiTextFormat = m_Item.GdiTextFormat;
					size = NTextRenderer.MeasureText(
						m_Graphics, 
						availableTextBounds, 
						m_sText, 
						m_Font, 
						m_GdiTextFormat.FormatMask);
					break;
				case TextRenderMode.GdiPlus:
					m_GdiPlusTextFormat = m_Item.GdiPlusTextFormat;
					// The shared StringFormat is overwritten by every measurement, so it must not
					// be kept between calls.
					StringFormat stringFormat = NGdiCache.SharedStringFormat;
					m_GdiPlusTextFormat.Apply(stringFormat);
					// MeasureString returns a SizeF; Ceiling rounds up so that the text is never
					// clipped by a fractional pixel.
					size = System.Drawing.Size.Ceiling(m_Graphics.MeasureString(
						m_sText, 
						m_Font, 
						availableTextBounds.Width, 
						stringFormat));
					break;
				case TextRenderMode.NevronDevice:
				case TextRenderMode.ClipText:
				case TextRenderMode.Present:
					NGraphicsDevice device = NGdiCache.Device;
					// The shared device is attached only for this one measurement and detached
					// right after, so it holds no Graphics between calls.
					device.Attach(m_Graphics);
					size = NTextRenderer.MeasureRichText(device, availableTextBounds, m_sText, m_Item.GetTextStyle());
					device.Detach();
					// Any other render mode leaves the size empty, so the text takes no space.
					break;
			}

			// return the measured size
			return size;
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Get the combined size of the image and text.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual Size		GetCombinedSize()
		{
			Size imageSize = m_ImageSize;
			Size textSize = m_TextSize;

			// When either part is missing the other one is the whole content and no spacing is
			// added.
			if(imageSize == Size.Empty)
				return textSize;
			if(textSize == Size.Empty)
				return imageSize;

			Size value = imageSize;
			switch(m_ImageTextRelation)
			{
				case ImageTextRelation.ImageBeforeText:
				case ImageTextRelation.TextBeforeImage:
					// Side-by-side relations add the widths and keep the larger height; for
					// example 16x16 and 40x12 with spacing 4 give 60x16.
					value.Width += textSize.Width + m_nImageTextSpacing;
					value.Height = Math.Max(value.Height, textSize.Height);
					break;
				case ImageTextRelation.ImageAboveText:
				case ImageTextRelation.TextAboveImage:
					// Stacked relations add the heights and keep the larger width.
					value.Height += textSize.Height + m_nImageTextSpacing;
					value.Width = Math.Max(value.Width, textSize.Width);
					break;
			}

			return value;
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Get the image bounds.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual Rectangle GetImageBounds()
		{
			// When the image is missing, its bounds are empty whatever the relation.
			Image image = m_Image;
			
			if(image == null)
				return Rectangle.Empty;
			
			Rectangle imageBounds = Rectangle.Empty;
			Size imageSize = m_ImageSize;
			Rectangle displayRectangle = m_DisplayRectangle;

			// do not treat as one entity, draw image in the explicit align
			if(!m_bTreatAsOneEntity)
			{
				// When the image and text are placed separately, the image is aligned inside the
				// whole display rectangle by its own alignment, translated for right-to-left.
				imageBounds = NLayoutHelper.GetContentBounds(
					displayRectangle, 
					imageSize, 
					NLayoutHelper.RtlTranslateContent(m_RightToLeft, m_ImageAlign));
				return imageBounds;
			}

			// treat as one entity
			Rectangle comb		= m_CombinedBounds;

			switch(m_ImageTextRelation)
			{
				case ImageTextRelation.ImageBeforeText:
				{
					// Centred vertically on the combined block; the cast drops the fraction, so an
					// odd leftover pixel goes below the image.
					int top			= comb.Top + (int)((comb.Height - imageSize.Height)/2f);
					imageBounds		= new Rectangle(comb.Left, top, imageSize.Width, imageSize.Height);
					break;
				}
				case ImageTextRelation.ImageAboveText:
				{
					int left		= comb.Left + (int)((comb.Width - imageSize.Width)/2f);
					imageBounds		= new Rectangle(left, comb.Top, imageSize.Width, imageSize.Height);
					break;
				}
				case ImageTextRelation.TextBeforeImage:
				{
					int top			= comb.Top + (int)((comb.Height - imageSize.Height)/2f);
					// With the text first, the image sits at the right edge of the combined block.
					imageBounds		= new Rectangle(comb.Right - imageSize.Width, top, imageSize.Width, imageSize.Height);
					break;
				}
				case ImageTextRelation.TextAboveImage:
				{
					int left		= comb.Left + (int)((comb.Width - imageSize.Width)/2f);
					// With the text above, the image sits at the bottom edge of the combined
					// block.
					imageBounds		= new Rectangle(left, comb.Bottom - imageSize.Height, imageSize.Width, imageSize.Height);
					break;
				}
			}

			// get the correct bounds
			imageBounds.X = Math.Max(imageBounds.Left, displayRectangle.Left);
			imageBounds.Y = Math.Max(imageBounds.Top, displayRectangle.Top);
			imageBounds.Width = Math.Min(imageBounds.Width, displayRectangle.Width);
			imageBounds.Height = Math.Min(imageBounds.Height, displayRectangle.Height);

			return imageBounds;
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Get the text bounds.
		/// </summary>
		// ------------------------------------------------------------------
		protected virtual Rectangle GetTextBounds()
		{
			// Only reached after the available text bounds and combined bounds have been filled in
			// by Update.
			Size textSize = m_TextSize;
			
			if(textSize == Size.Empty)
				return Rectangle.Empty;

			Rectangle textBounds = Rectangle.Empty;
			
			if(!m_bTreatAsOneEntity)
			{
				// Placed separately, the text is aligned inside the space left beside the image,
				// not inside the whole display rectangle.
				textBounds = NLayoutHelper.GetContentBounds(
					m_AvailableTextBounds, 
					textSize, 
					NLayoutHelper.RtlTranslateContent(m_RightToLeft, m_TextAlign));
				return textBounds;
			}

			// treat as one entity
			Rectangle comb			= m_CombinedBounds;
			Rectangle display		= m_DisplayRectangle;
			Rectangle avalRectangle = Rectangle.Empty;
			int spacing				= m_nImageTextSpacing;

			switch(m_ImageTextRelation)
			{
				case ImageTextRelation.None:
				{
					// With no relation the text is aligned in the whole display rectangle.
					textBounds = NLayoutHelper.GetContentBounds(
						display, 
						textSize, 
						NLayoutHelper.RtlTranslateContent(m_RightToLeft, m_TextAlign));
					break;
				}
				case ImageTextRelation.ImageBeforeText:
				{
					// Text centring rounds, while image centring truncates, so the two can differ
					// by a pixel.
					int top			= (int)Nevron.Utility.NMath.Round((comb.Height - textSize.Height)/2f);
					textBounds		= new Rectangle(comb.Right - textSize.Width, comb.Top + top, textSize.Width, textSize.Height);

					if(m_bTreatAsOneEntity)
					{
						// fix the bounds so that the text is not drawn over the glyph
						textBounds.X = Math.Max(display.X + m_ImageSize.Width + m_nImageTextSpacing, textBounds.X);
						textBounds.Y = Math.Max(display.Y, textBounds.Y);
						// The width is cut so that the text does not run past the combined block
						// once the image and spacing are taken off.
						textBounds.Width = Math.Min(textBounds.Width, comb.Width - (m_ImageSize.Width + spacing));
						textBounds.Height = Math.Min(display.Height, textBounds.Height);
					}
					break;
				}
				case ImageTextRelation.ImageAboveText:
				{
					int left		= (int)Nevron.Utility.NMath.Round((comb.Width - textSize.Width)/2f);
					textBounds		= new Rectangle(comb.Left + left, comb.Bottom - textSize.Height, textSize.Width, textSize.Height);

					if(m_bTreatAsOneEntity)
					{
						// fix the bounds so that the text is not drawn over the glyph
						textBounds.X = Math.Max(display.X, textBounds.X);
						// The text must start below the image and spacing.
						textBounds.Y = Math.Max(display.Y + m_ImageSize.Height + m_nImageTextSpacing, textBounds.Top);
						textBounds.Width = Math.Min(textBounds.Width, display.Width);
						textBounds.Height = Math.Min(comb.Height - (m_ImageSize.Height + spacing), textBounds.Height);
					}
					break;
				}
				case ImageTextRelation.TextBeforeImage:
				{
					int top			= (int)Nevron.Utility.NMath.Round((comb.Height - textSize.Height)/2f);
					textBounds		= new Rectangle(comb.Left, comb.Top + top, textSize.Width, textSize.Height);

					if(m_bTreatAsOneEntity)
					{
						// fix the bounds so that the text is not drawn over the glyph
						textBounds.X = Math.Max(display.X, textBounds.X);
						textBounds.Y = Math.Max(display.Top, textBounds.Top);
						// With the image on the right, the text width is limited to what the
						// combined block leaves before the image.
						textBounds.Width = Math.Min(textBounds.Width, comb.Width - (m_ImageSize.Width + spacing));
						textBounds.Height = Math.Min(display.Height, textBounds.Height);
					}
					break;
				}
				case ImageTextRelation.TextAboveImage:
				{
					
					int left		= (int)Nevron.Utility.NMath.Round((comb.Width - textSize.Width)/2f);
					textBounds		= new Rectangle(comb.Left + left, comb.Top, textSize.Width, textSize.Height);
					
					if(m_bTreatAsOneEntity)
					{
						// fix the bounds so that the text is not drawn over the glyph
						textBounds.X = Math.Max(display.X, textBounds.X);
						textBounds.Y = Math.Max(display.Top, textBounds.Top);
						textBounds.Width = Math.Min(textBounds.Width, display.Width);
						// With the image below, the text height is limited to what the combined
						// block leaves above the image.
						textBounds.Height = Math.Min(comb.Height - (m_ImageSize.Height + spacing), textBounds.Height);
					}
					break;
				}
			}

			return textBounds;
		}
		#endregion
	}
}
