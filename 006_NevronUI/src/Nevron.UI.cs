namespace Nevron.UI
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Drawing.Imaging;
	using System.Drawing.Text;
	using System.Collections;
	using System.ComponentModel;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using Nevron.Dom;
	using Nevron.Utility;

	/// <summary>
	/// Owns an off-screen GDI device context and a compatible bitmap sized to the caller's surface.
	/// Draw through Graphics, then copy DC to the screen. Call Dispose to free both GDI handles.
	/// </summary>
	public class NMemoryGraphics
	{
#region Constructors/Destructor

		public NMemoryGraphics(Graphics g, Size size)
		{
			// The caller's HDC is only needed to create a compatible DC and bitmap, so it is
			// released at the end of the constructor.
			IntPtr hdc = g.GetHdc();
			DC = Nevron.Utility.NGdi32.CreateCompatibleDC(hdc);
			HBitmap = Nevron.Utility.NGdi32.CreateCompatibleBitmap(hdc, size.Width, size.Height);
			// The bitmap must be selected into the DC before Graphics.FromHdc, otherwise drawing
			// goes to the DC's default one-pixel bitmap instead of a surface of the requested
			// size.
			Nevron.Utility.NGdi32.SelectObject(DC, HBitmap);
			// Transparent background mode keeps text drawn through the DC from filling its cell
			// background.
			Nevron.Utility.NGdi32.SetBkMode(DC, (int)Nevron.Utility.BkMode.TRANSPARENT);

			Graphics = Graphics.FromHdc(DC);

			g.ReleaseHdc(hdc);
		}
		/// <summary>
		/// Frees the DC, the bitmap and the Graphics. The instance is unusable afterwards and must
		/// not be disposed twice, because the handles are not cleared.
		/// </summary>
		public void Dispose()
		{
			Nevron.Utility.NGdi32.DeleteDC(DC);
			Nevron.Utility.NGdi32.DeleteObject(HBitmap);
			Graphics.Dispose();
		}
#endregion

#region Fields
		public readonly IntPtr DC;
		public readonly IntPtr HBitmap;
		public readonly Graphics Graphics;
#endregion
	}

/// <summary>
/// Represents a static class that enables you to easily create or change rounded paths.
/// <seealso cref="System.Drawing.Drawing2D.GraphicsPath"/>
/// </summary>
	public sealed class NPathHelper
	{
		#region Constructors/Destructor
		/// <summary>Represents a static class that enables you to easily create or change rounded paths.</summary>
		private NPathHelper()
		{
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// This method clamps the specified rounding to fit in the specified bounds.
		/// </summary>
		/// <param name="bounds">Bounds to which the rounding is to be clamped.</param>
		/// <param name="rounding">Value of the rounding in pixels that is to be clamped.</param>
		static public void ClampRounding(RectangleF bounds, ref int rounding)
		{
			// Calculate the half width and height
			float halfWidth  = bounds.Width / 2;
			// The rounding cannot exceed half the shorter side, or opposite corner arcs would
			// overlap. For bounds of 30x10 and a rounding of 8, the limit is min(15, 5) = 5, so
			// rounding becomes 5. A fractional half is truncated, so bounds of 9x9 allow at most
			// 4.
			float halfHeight = bounds.Height / 2;
			// Calculate the minimum from the half width and height
			float min        = Math.Min(halfWidth, halfHeight);
			// Clamp the rounding
			rounding         = Math.Min(rounding, (int)min);
		}
		/// <summary>
		/// This method creates a rounded rectangle path on all four corners of the specified bounds and given rounding in pixels. 
		/// </summary>
		/// <param name="bounds">Bound of rounded rectangle path to be created. All of the rounded rectangle path will be positioned within these bounds.</param>
		/// <param name="rounding">Radius in pixels of the four rounded corners. Note that this parameter will always be clamped to fit within the specified bounds when the method returns.</param>
		/// <returns>Returns the rounded path as instance of the GraphcisPath class.</returns>
		static public GraphicsPath CreateRoundedPath(RectangleF bounds, ref int rounding)
		{
			// Rounds all four corners. The rounding argument is clamped in place, so callers see
			// the value actually used.
			return CreateRoundedPath(bounds, ref rounding, RoundingEdges.All);
		}
		/// <summary>
		/// This method creates a rounded rectangle path on all four corners of the specified bounds and given rounding in pixels. 
		/// </summary>
		/// <param name="bounds">Bound of rounded rectangle path to be created. All of the rounded rectangle path will be positioned within these bounds.</param>
		/// <param name="rounding">Radius in pixels of the given edges of the rectangle. Note that this parameter will always be clamped to fit within the specified bounds when the method returns.</param>
		/// <param name="edges">Specifies the edges to be rounded as string of zero or more characters representing groups of rounding edges separated by '+' sign, e. g. "TopLeft+TopRight". Pass a string with zero length to round no edges. Pass string "All" to round all edges.</param>
		/// <returns>Returns the rounded path as instance of the <see cref="GraphicsPath"/> class.</returns>
		static public GraphicsPath CreateRoundedPath(RectangleF bounds, ref int rounding, RoundingEdges edges)
		{
			// Returns null for an empty or negative size, so callers must check the result. A
			// rounding of 0 after clamping gives a plain rectangle.
			RectangleF rect = bounds;

			// Check if the size of the rectangle is initialized
			if (rect.Width <= 0.0f || rect.Height <= 0.0f)
				return null;

			// Create the graphics path
			GraphicsPath path = new GraphicsPath();

			// Clamp the rounding
			ClampRounding(bounds, ref rounding);

			// Check if the rounding is NULL
			if (rounding == 0)
			{
				// Just add a rectangle -- the resulting path is rectangular
				path.AddRectangle(rect);

				return path;
			}

			// Yes. it is indeed time to start computing..:)

			bool bTopLeft = (edges & RoundingEdges.TopLeft) == RoundingEdges.TopLeft;
			// Each corner flag is tested on its own, so any combination of corners may be rounded.
			// Unrounded corners stay square, and the straight edges run all the way to them.
			bool bTopRight = (edges & RoundingEdges.TopRight) == RoundingEdges.TopRight;
			bool bBottomRight = (edges & RoundingEdges.BottomRight) == RoundingEdges.BottomRight;
			bool bBottomLeft = (edges & RoundingEdges.BottomLeft) == RoundingEdges.BottomLeft;

			RectangleF	r;
			float		x1=0;
			float		y1=0;
			float		x2=0;
			float		y2=0;

			// Top-Left & Top-Right
			y1 = y2 = rect.Top;
			x1 = rect.Left;
			if(bTopLeft)
			{
				// GDI+ arc angles are measured clockwise from the positive x axis. A 90-degree
				// sweep starting at 180 traces the top-left corner from the left side up to the
				// top side.
				r = new RectangleF(rect.Left, rect.Top, 2*rounding, 2*rounding);
				path.AddArc(r, 180.0f, 90.0f);
				x1 += rounding;
			}

			x2 = bTopRight ? rect.Right - rounding : rect.Right;
			// The path is built clockwise: top edge, right edge, bottom edge, then left edge. Each
			// segment starts where the previous arc ended, so the figure stays connected.
			path.AddLine(x1, y1, x2, y2);

			// Top-Right & Bottom-Right
			x1 = x2 = rect.Right;
			y1 = rect.Top;
			if(bTopRight)
			{
				r = new RectangleF(rect.Right - 2*rounding, rect.Top, 2*rounding, 2*rounding);
				path.AddArc(r, 270.0f, 90.0f);
				y1 += rounding;
			}

			y2 = bBottomRight ? rect.Bottom - rounding : rect.Bottom; 
			path.AddLine(x1, y1, x2, y2);

			// Bottom-Left & Bottom-Right
			y1 = y2 = rect.Bottom;
			x2 = rect.Right;
			if(bBottomRight)
			{
				r = new RectangleF(rect.Right - 2*rounding, rect.Bottom - 2*rounding, 2*rounding, 2*rounding);
				path.AddArc(r, 0.0f, 90.0f); 
				x2 -= rounding;
			}

			x1 = bBottomLeft ? rect.Left + rounding : rect.Left;
			// The bottom edge is added from right to left, x2 to x1, to keep the clockwise order.
			// Swapping the points would add a stray connecting line back across the shape.
			path.AddLine(x2, y2, x1, y1);

			// Top-Left & Bottom-Left
			x1 = x2 = rect.Left;
			y2 = rect.Bottom;
			if(bBottomLeft)
			{
				r = new RectangleF(rect.Left, rect.Bottom - 2*rounding, 2*rounding, 2*rounding);
				path.AddArc(r, 90.0f, 90.0f); 
				y2 -= rounding;
			}

			y1 = bTopLeft ? rect.Top + rounding : rect.Top;
			// The left edge is likewise drawn bottom to top. CloseAllFigures then joins its end to
			// the start of the top-left arc.
			path.AddLine(x2, y2, x1, y1);

			// Close all figures
			path.CloseAllFigures();

			// Return the path
			return path;
		}

		/// <summary>
		/// Given a Bitmap and a transparen color, it creates a region for that bitmap.
		/// This method is fast.
		/// </summary>
		public static Region RegionFromBitmap(Bitmap bmp, Color transparent)
		{
			// Builds a region covering every pixel that differs from the transparent colour. The
			// temporary path is disposed once the region has copied it.
			GraphicsPath gp = GetBitmapRegionPath(bmp, transparent);

			Region region = new Region(gp);					
			gp.Dispose();

			return region;
		}
		/// <summary>
		/// Given a Bitmap and a transparen color, it creates a GraphicsPath for that bitmap.
		/// </summary>
		public static GraphicsPath GetBitmapRegionPath(Bitmap bmp, Color transparent)
		{
			// Scans each row and emits one rectangle, one pixel tall, per run of non-transparent
			// pixels. In a row laid out as T T X X X T, the run gives Rectangle(2, y, 3, 1).
			int width = bmp.Width;
			int height = bmp.Height;
			int xsave;

			GraphicsPath GP = new GraphicsPath();

			for(int y = 0; y < height; y++)
			{
				for(int x = 0; x < width; x++)
				{
					if (!NColorHelper.AreEqual(bmp.GetPixel(x, y), transparent, true))
					{
						// When the inner loop stops, x points at a transparent pixel or equals
						// width. The outer loop's x++ then steps past that pixel, which is correct
						// because it is transparent.
						xsave = x;

						while (x < width && !NColorHelper.AreEqual(bmp.GetPixel(x, y), transparent, true))
						{
							x++;
						}
						GP.AddRectangle(new Rectangle(xsave, y, x-xsave, 1));
					}
				}
			}
			return GP;
		}

		/// <summary>
		/// Retrieves the transparent pixels in the specified Bitmap.
		/// </summary>
		public static unsafe Rectangle[] GetBitmapTransparentPixels(Bitmap bmp, Color transparent)
		{
			// This is the inverse of GetBitmapRegionPath: it returns runs of pixels that exactly
			// match the transparent colour, as one-pixel-tall rectangles, in row order.
			if (bmp == null)
				throw new ArgumentNullException("Bitmap");

			int width = bmp.Width;
			int height = bmp.Height;
			Rectangle bmpRectangle = new Rectangle(0, 0, width, height);

			// Get the color in the UInt32 format
			uint tc = (uint)transparent.ToArgb();

			// Get the rectangles
			ArrayList rectangles = new ArrayList();

			// Create the BitmapData
			BitmapData bmpData = bmp.LockBits(
				bmpRectangle,
				ImageLockMode.ReadOnly,
				PixelFormat.Format32bppArgb);
			
			// Create uint pointer to the first pixel, and a byte pointer 
			// to the row start to make moving to the next row easy
			uint* pbits  = (uint*)(bmpData.Scan0.ToPointer());
			// Stride can be larger than width * 4 because rows may be padded. Each row therefore
			// restarts from the saved row start plus Stride, not from where the pixel pointer
			// ended.
			int   offset = bmpData.Stride;

			int startx, h, w, k;
			byte* row; 

			// Enter the scan loop
			for(h = height, w = 0 ; w < h; ++w) 
			{	
				row = (byte*)pbits;
				k = 0;
				while (k < width)
				{
					if (*pbits == tc)
					{
						startx = k;
						while (k < width && *pbits == tc) 
						{
							++k; ++pbits;
						}
						// Rectangles are added with k already past the run, so the width k -
						// startx counts exactly the matching pixels.
						rectangles.Add(new Rectangle(startx, w, k - startx,  1));  
					}
					else 
					{
						++k; ++pbits;
					}
				}
				pbits = (uint*)(row + offset);
			}

			//release the lock
			bmp.UnlockBits(bmpData);

			// Return the rectangles
			return (Rectangle[])rectangles.ToArray(typeof(Rectangle));
		}
		#endregion
	}

	/// <summary>
	/// Specifies layout information to be used by a lyout algorithm
	/// </summary>
	public class NLayoutInfo
	{
		public NLayoutInfo()
		{
		}
	}

	/// <summary>
	/// Represents a set of settings used to render an image to the UI.
	/// </summary>
	public struct NImageRenderInfo
	{
		public NImageRenderInfo(Image image, Rectangle sourceRect)
		{
			this.Image = image;
			this.ImageSizeMode = Nevron.UI.ImageSizeMode.None;
			// An empty source rectangle means the whole image. This dereferences image, so a null
			// image with an empty rectangle throws here.
			this.SourceRect = sourceRect.IsEmpty ? new Rectangle(Point.Empty, image.Size) : sourceRect;
			this.Opacity = 1.0f;
			this.GrayScale = false;
			this.Disabled = false;
			// Defaults are fully opaque, colour and enabled. The intensity value is passed
			// unchanged to NImageRenderer.ToGrayScale.
			this.GrayScaleIntensity = 3;
		}

		public void DrawImage(Graphics g, Rectangle bounds)
		{
			// Zero-sized bounds pass this check, so the work below still runs and simply paints
			// nothing.
			if (Image == null || bounds.Width < 0 || bounds.Height < 0)
				return;

			int width = Image.Width;
			int height = Image.Height;

			if (width < 0 || height < 0)
				return;

			// The temporary bitmap has the full image size. SourceRect is scaled into it, so a
			// sub-rectangle is stretched to the whole image size before tiling or stretching.
			Bitmap bmp = new Bitmap(width, height);
			Graphics bmp_g = Graphics.FromImage(bmp);

			Rectangle dest_rect = new Rectangle(0, 0, width, height);
			bmp_g.DrawImage(Image, dest_rect, SourceRect.X, SourceRect.Y, SourceRect.Width, SourceRect.Height, GraphicsUnit.Pixel);

			// The disabled look takes precedence: Opacity, GrayScale and GrayScaleIntensity are
			// ignored, and a fixed intensity of 4 and half alpha are used instead.
			if (Disabled)
			{
				NImageRenderer.ToGrayScale(bmp, 4);
				NImageRenderer.ApplyAlpha(bmp, 0.5f);
			}
			else
			{
				// When enabled, alpha is applied before grey toning, and only when Opacity is
				// below 1.
				if (Opacity < 1.0f)
					NImageRenderer.ApplyAlpha(bmp, Opacity);

				if (GrayScale)
					NImageRenderer.ToGrayScale(bmp, GrayScaleIntensity);
			}

			switch (ImageSizeMode)
			{
				// None and every tiling mode paint through a texture brush. The brush is
				// translated to the top-left of bounds so the image starts at the corner of
				// bounds, not at the surface origin. With None, GetWrapMode returns Clamp, so the
				// image appears once and the rest of bounds is left unpainted.
				case ImageSizeMode.None:
				{
					// tile the image
					TextureBrush brush = new TextureBrush(bmp, GetWrapMode());
					Matrix transform = new Matrix();
					transform.Translate(bounds.X, bounds.Y);
					brush.Transform = transform;
					g.FillRectangle(brush, bounds);
					brush.Dispose();
					transform.Dispose();
					break;
				}
				case ImageSizeMode.Stretch:
				{
					// Stretch scales the processed bitmap to fill bounds exactly, ignoring the
					// aspect ratio.
					g.DrawImage(bmp, bounds);
					break;
				}
				default:
				{
					// tile the image
					TextureBrush brush = new TextureBrush(bmp, GetWrapMode());
					Matrix transform = new Matrix();
					transform.Translate(bounds.X, bounds.Y);
					brush.Transform = transform;
					g.FillRectangle(brush, bounds);
					brush.Dispose();
					transform.Dispose();
					break;
				}
			}

			bmp.Dispose();
			bmp_g.Dispose();
		}

		/// <summary>
		/// Maps the tile modes to the matching GDI+ wrap mode. Every other mode yields Clamp, which
		/// draws the texture once without repeating.
		/// </summary>
		public WrapMode GetWrapMode()
		{
			WrapMode wrapMode = WrapMode.Clamp;

			switch (ImageSizeMode)
			{
				case ImageSizeMode.Tile:
					wrapMode = WrapMode.Tile;
					break;
				case ImageSizeMode.TileFlipX:
					wrapMode = WrapMode.TileFlipX;
					break;
				case ImageSizeMode.TileFlipXY:
					wrapMode = WrapMode.TileFlipXY;
					break;
				case ImageSizeMode.TileFlipY:
					wrapMode = WrapMode.TileFlipY;
					break;
			}

			return wrapMode;
		}

        public ImageSizeMode ImageSizeMode;
        public Rectangle SourceRect;
        public float Opacity;
        public bool GrayScale;
		public bool Disabled;
		public byte GrayScaleIntensity;
		public Image Image;
	}

//------------------------------------------------------------
// NUILicenseManager
//------------------------------------------------------------
	public sealed class NUILicenseManager
	{
		#region Public Static Fields
		/// <summary>This static field holds a reference to the signelton instance of this class.</summary>
		public static readonly NUILicenseManager Instance;
		#endregion
	
		#region Constructors
		/// <summary>This is the object's private constructor and is executed only when the class is first loaded.</summary>
		private NUILicenseManager()
		{
		}
		/// <summary>This is the object's constructor and is executed only when the class is first loaded.</summary>
		static NUILicenseManager()
		{
			// Create the singleton instance
			Instance = new NUILicenseManager();
		}
		#endregion
	
		#region Licensing
		/// <summary>
		/// The licence state is queried once per edition and cached for the lifetime of the
		/// singleton. Later calls for Standard or Professional return the cached answer whatever
		/// type is passed. Other edition values are not cached and query the product on every call.
		/// </summary>
		public bool IsLicensed(Type type, EditionType editionType)
		{
			switch (editionType)
			{
				case EditionType.Standard:
					if (m_StandardPermitted)
						return m_Standard;
					// The edition is marked as queried before the request is made, so any later
					// call returns the cached field even if this request does not complete.
					m_StandardPermitted = true;
					break;
				case EditionType.Professional:
					if (m_ProfessionalPermitted)
						return m_Professional;
					m_ProfessionalPermitted = true;
					break;
			}

			NProduct product = NLicenseManager.Instance.UserInterface;

			product.RequestTypeInstantiationPermission(type, PlatformType.Win32, editionType);

			// Dependent licensed mode counts as licensed as well as direct licensed mode.
			bool licensed = product.LicensedMode || product.DependentLicensedMode;

			switch (editionType)
			{
				case EditionType.Standard:
					m_Standard = licensed;
					break;
				case EditionType.Professional:
					m_Professional = licensed;
					break;
			}

			return licensed;
		}
		#endregion

		#region Fields
		bool m_StandardPermitted = false;
		bool m_ProfessionalPermitted = false;

		bool m_Standard = false;
		bool m_Professional = false;
		#endregion
	}
//------------------------------------------------------------
// NGraphicsOptions
//------------------------------------------------------------
[System.ComponentModel.TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
public class NGraphicsOptions : NUIAttribute
{
#region Constructors/Destructor

	public NGraphicsOptions()
	{
		// Antialiasing is on by default, matching the DefaultValue on SmoothingMode. The remaining
		// fields keep their zero defaults.
		m_SmoothingMode			= SmoothingMode.AntiAlias;
		m_CompositingMode		= CompositingMode.SourceOver;
		m_InterpolationMode		= InterpolationMode.Default;
		m_PixelOffsetMode		= PixelOffsetMode.Default;
		m_TextRenderingHint		= TextRenderingHint.SystemDefault;
	}
	/// <summary>
	/// Copies all eight settings without raising change notifications.
	/// </summary>
	public NGraphicsOptions(NGraphicsOptions source)
	{
		if (source == null)
			throw new ArgumentNullException("source");

		this.m_CompositingMode		= source.m_CompositingMode;
		this.m_CompositingQuality	= source.m_CompositingQuality;
		this.m_InterpolationMode	= source.m_InterpolationMode;
		this.m_PixelOffsetMode		= source.m_PixelOffsetMode;
		this.m_RenderingOrigin		= source.m_RenderingOrigin;
		this.m_SmoothingMode		= source.m_SmoothingMode;
		this.m_TextContrast			= source.m_TextContrast;
		this.m_TextRenderingHint	= source.m_TextRenderingHint;
	}
	public NGraphicsOptions(Graphics graphics)
	{
		if (graphics == null)
			throw new ArgumentNullException("graphics");

		this.m_CompositingMode		= graphics.CompositingMode;
		this.m_CompositingQuality	= graphics.CompositingQuality;
		this.m_InterpolationMode	= graphics.InterpolationMode;
		this.m_PixelOffsetMode		= graphics.PixelOffsetMode;
		this.m_RenderingOrigin		= graphics.RenderingOrigin;
		this.m_SmoothingMode		= graphics.SmoothingMode;
		this.m_TextContrast			= graphics.TextContrast;
		this.m_TextRenderingHint	= graphics.TextRenderingHint;
	}

#endregion

#region Properties

	[System.Xml.Serialization.XmlAttribute]
	[DefaultValue(CompositingMode.SourceOver)]
	public CompositingMode CompositingMode
	{
		get 
		{
			return m_CompositingMode;
		}
		set 
		{
			// Every setter follows the same order: ignore equal values, let OnPropertyChanging
			// veto the change, record the property, assign, then notify. RecordProperty runs
			// before the field changes. An assignment rejected by the veto leaves the value and
			// the record untouched.
			if (m_CompositingMode == value)
				return;

			if(!OnPropertyChanging("CompositingMode", value))
				return ;

			RecordProperty("CompositingMode");

			m_CompositingMode = value;

			OnPropertyChanged("CompositingMode");
		}
	}
	[System.Xml.Serialization.XmlAttribute]
	[DefaultValue(CompositingQuality.Default)]
	public CompositingQuality CompositingQuality
	{
		get 
		{
			return m_CompositingQuality;
		}
		set 
		{
			if (m_CompositingQuality == value)
				return;

			if(!OnPropertyChanging("CompositingQuality", value))
				return ;

			RecordProperty("CompositingQuality");

			m_CompositingQuality = value;

			OnPropertyChanged("CompositingQuality");
		}
	}
	[System.Xml.Serialization.XmlAttribute]
	[DefaultValue(InterpolationMode.Default)]
	public InterpolationMode InterpolationMode
	{
		get 
		{
			return m_InterpolationMode;
		}
		set 
		{
			if (m_InterpolationMode == value)
				return;

			if(!OnPropertyChanging("InterpolationMode", value))
				return ;

			RecordProperty("InterpolationMode");

			m_InterpolationMode = value;

			OnPropertyChanged("InterpolationMode");
		}
	}
	[System.Xml.Serialization.XmlAttribute]
	[DefaultValue(PixelOffsetMode.Default)]
	public PixelOffsetMode PixelOffsetMode
	{
		get 
		{
			return m_PixelOffsetMode;
		}
		set 
		{
			if (m_PixelOffsetMode == value)
				return;

			if(!OnPropertyChanging("PixelOffsetMode", value))
				return ;

			RecordProperty("PixelOffsetMode");

			m_PixelOffsetMode = value;

			OnPropertyChanged("PixelOffsetMode");
		}
	}
	[Browsable(false)]
	[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
	public Point RenderingOrigin
	{
		get 
		{
			return m_RenderingOrigin;
		}
		set 
		{
			if (m_RenderingOrigin == value)
				return;

			if(!OnPropertyChanging("RenderingOrigin", value))
				return ;

			RecordProperty("RenderingOrigin");

			m_RenderingOrigin = value;

			OnPropertyChanged("RenderingOrigin");
		}
	}
	[System.Xml.Serialization.XmlAttribute]
	[DefaultValue(SmoothingMode.AntiAlias)]
	public SmoothingMode SmoothingMode
	{
		get 
		{
			return m_SmoothingMode;
		}
		set 
		{
			if (m_SmoothingMode == value)
				return;

			if(!OnPropertyChanging("SmoothingMode", value))
				return ;

			RecordProperty("SmoothingMode");

			m_SmoothingMode = value;

			OnPropertyChanged("SmoothingMode");
		}
	}
	[Browsable(false)]
	[System.Xml.Serialization.XmlAttribute]
	[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
	public int TextContrast
	{
		get 
		{
			return m_TextContrast;
		}
		set 
		{
			if (m_TextContrast == value)
				return;

			if(!OnPropertyChanging("TextContrast", value))
				return ;

			RecordProperty("TextContrast");

			m_TextContrast = value;

			OnPropertyChanged("TextContrast");
		}
	}
	[Browsable(false)]
	[System.Xml.Serialization.XmlAttribute]
	[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
	public TextRenderingHint TextRenderingHint
	{
		get 
		{
			return m_TextRenderingHint;
		}
		set 
		{
			if (m_TextRenderingHint == value)
				return;

			if(!OnPropertyChanging("TextRenderingHint", value))
				return ;

			RecordProperty("TextRenderingHint");

			m_TextRenderingHint = value;

			OnPropertyChanged("TextRenderingHint");
		}
	}
#endregion

#region Methods

	/// <summary>
	/// Pushes all eight settings onto graphics, overwriting its current state. To restore that
	/// state afterwards, capture it first with the Graphics constructor.
	/// </summary>
	public void Apply(Graphics graphics)
	{
		if (graphics == null)
			throw new ArgumentNullException("graphics");

		graphics.CompositingMode	= m_CompositingMode;
		graphics.CompositingQuality	= m_CompositingQuality;
		graphics.InterpolationMode	= m_InterpolationMode;
		graphics.PixelOffsetMode	= m_PixelOffsetMode;
		graphics.RenderingOrigin	= m_RenderingOrigin;
		graphics.SmoothingMode		= m_SmoothingMode;
		graphics.TextContrast		= m_TextContrast;
		graphics.TextRenderingHint	= m_TextRenderingHint;
	}
#endregion

#region Fields
	internal CompositingMode		m_CompositingMode;
	internal CompositingQuality		m_CompositingQuality;
	internal InterpolationMode		m_InterpolationMode;
	internal PixelOffsetMode		m_PixelOffsetMode;
	internal Point					m_RenderingOrigin;
	internal SmoothingMode			m_SmoothingMode;
	internal int					m_TextContrast;
	internal TextRenderingHint		m_TextRenderingHint;
#endregion
}
	public class NColorAnimationTask : NAnimationTask
	{
#region Constructors

		public NColorAnimationTask()
		{
		}
#endregion
	}

/// <summary>
/// Base for UI nodes that hold an ordered list of children. Container events are reported to the
/// event sink service, and property changes are tunnelled down the tree.
/// </summary>
public abstract class NUINodeContainer : NUINode, INUINodeContainer 
{
#region Constructors/Destructor

	public NUINodeContainer()
	{
	}

#endregion

#region References

	[EditorBrowsable(EditorBrowsableState.Never)]
	public virtual object ProvideReference(Type referenceType)
	{
		// Answers with the container itself when it satisfies the requested type. Otherwise the
		// request is delegated to the provider, and null is returned when there is none.
		if (referenceType.IsInstanceOfType(this))
			return this;

		if (m_Provider != null)
			return m_Provider.ProvideReference(referenceType);

		return null;
	}

	public override void UpdateReferences(INReferenceProvider provider)
	{
		base.UpdateReferences(provider);

		// The event sink service is taken from the provider, or cleared when the provider is null.
		// Without it, insert, remove and index-change events are not fired.
		if (provider != null)
		{
			m_EventSinkService = provider.ProvideReference(typeof(Nevron.Dom.NNodeEventSinkService)) as Nevron.Dom.NNodeEventSinkService;
		}
		else
		{
			m_EventSinkService = null;
		}
	}
#endregion

#region INUINodeContainer Implementation
	/// <summary>
	/// Accumulates all the child nodes that pass the filter into a Nevron.Dom.NNodeList and returns the list.
	/// </summary>
	/// <param name="filter">The Nevron.Utility.INfilter instance used to filter the specified collection.</param>
	/// <returns>Returns a Nevron.Dom.NNodeList of child node, that satisfy the specified filter.</returns>
	public Nevron.Dom.NNodeList Children(Nevron.Utility.INFilter filter)
	{
		// A null filter returns every child. The new list gets the children at call time, in their
		// current order.
		if (filter == null)
		{
			return new NNodeList(m_arrChildren);
		}

		NNodeList list2 = new NNodeList();

		int count = m_arrChildren.Count;

		for (int i = 0; i < count; i++)
		{
			INNode node = (INNode)m_arrChildren[i];

			if (filter.Filter(node))
				list2.Add(node);
		}

		return list2;
	}
	/// <summary>
	/// Creates enumerator for the children nodes, which are accepted by the specified filter.
	/// </summary>
	/// <param name="filter">The INFilter instance used to filter the created enumerator.</param>
	/// <returns>Returns a new NNodeEnumerator instance, that can be used to enumerate the descendants nodes that are accepted by the specified filter.</returns>
	public virtual NNodeEnumerator GetEnumerator(INFilter filter)
	{
		return new NNodeEnumerator(this, filter);
	}
	/// <summary>
	/// Creates enumerator for the children nodes.
	/// </summary>
	/// <returns>New NNodeEnumerator instance, that can be used to enumerate all of the descendants nodes.</returns>
	public virtual IEnumerator GetEnumerator()
	{
        return new NNodeEnumerator(this, null);
	}
    public int IndexOfChild(INNode node)
    {
        return m_arrChildren.IndexOf(node);
    }

	/// <summary>
	/// Accumulates all the child nodes that pass the filter in the supplied NNodeList instance. 
	/// </summary>
	/// <param name="filter">The INFilter instance used to filter the children.</param>
	/// <param name="list">NNodeList instance in which to accumulate the filtered descendants.</param>
	public void AccumulateChildren(INFilter filter, NNodeList list)
	{
		// Appends to list and does not clear it, so the results of several calls accumulate.
		if (list == null)
			throw new ArgumentNullException("list");

		if (filter == null)
		{
			list.AddRange(m_arrChildren);
			return;
		}

		int count = m_arrChildren.Count;

		for (int i = 0; i < count; i++)
		{
			INNode node = (INNode)m_arrChildren[i];

			if (filter.Filter(node))
				list.Add(node);
		}
	}
	/// <summary>
	/// Accumulates all the descendant nodes that pass conform to the specified filter and depth into a NNodeList instance and returns the NNodeList instance.
	/// </summary>
	/// <param name="filter">The Nevron.Utility.INFilter instance used to filter the descendant nodes.</param>
	/// <param name="depth">The maximum depth of the filtered nodes.</param>
	/// <returns>Returns a NNodeList instance that contains all the descendant nodes that pass conform to the specified filter and dpeth.</returns>
	public NNodeList Descendants(INFilter filter, int depth)
	{
		NNodeList list = new NNodeList();

		AccumulateDescendants(filter, depth, list);

		return list;
	}
	/// <summary>
	/// Determines whether the specified INode is direct child of this node container.
	/// </summary>
	/// <param name="node">The INode instance to check.</param>
	/// <returns>Returns true if the node is a direct child of this node container, false otherwise.</returns>
	public bool IsChild(INNode node)
	{
		return m_arrChildren.Contains(node);
	}
	/// <summary>
	/// Gets the number of child nodes that are accepted by the filter.
	/// </summary>
	/// <param name="filter">The filter to use, pass null for unfiltered count.</param>
	/// <returns>Returns the number of child nodes that are accepted by the filter.</returns>
	public int ChildrenCount(INFilter filter)
	{
		if (filter == null)
			return m_arrChildren.Count;

		int count = m_arrChildren.Count;

		int filteredCount = 0;

		for (int i = 0; i < count; i++)
		{
			if (filter.Filter(m_arrChildren[i]))
				filteredCount++;
		}

		return filteredCount;
	}
	/// <summary>
	/// Sets the index of the specified node.
	/// </summary>
	/// <param name="node">The node instance which index to set.</param>
	/// <param name="index">The new node index.</param>
	/// <returns>Returns the old child node index.</returns>
	public int SetChildIndex(INNode node, int index)
	{
		if (!m_arrChildren.Contains(node))
			throw new ArgumentException("The specified node is not a child of this container", "node");

		// Valid indexes run from 0 to Count - 1. Moving to the end uses Count - 1, not Count.
		if (index < 0 || index > m_arrChildren.Count - 1)
			throw new IndexOutOfRangeException("index");

		int oldIndex = m_arrChildren.IndexOf(node);

		if(index == oldIndex)
			return oldIndex;

		// allow index change override
		OnIndexChanging(node, oldIndex, index);

		// The node swaps places with the current occupant of index instead of shifting the others.
		// Moving C to 0 in [A, B, C] gives [C, B, A], not [C, A, B].
		object temp = m_arrChildren[index];

		m_arrChildren[index] = node;
		m_arrChildren[oldIndex] = temp;

		// allow index change override
		OnIndexChanged(node, index, oldIndex);

		return oldIndex;
	}
	/// <summary>
	/// Determines whether the specified node is descendant of this node container
	/// </summary>
	/// <param name="node">The node to check.</param>
	/// <param name="depth">The depth to scan for node descendants.</param>
	/// <returns>Returns true if the node container is a descendant of this node container, false otherwise.</returns>
	public bool IsDescendant(INNode node, int depth)
	{
		// check if the descendants

		if (m_arrChildren.Contains(node))
			return true;

		// For depth, 0 means direct children only, -1 means unlimited, and n > 0 means n further
		// levels below the children. -1 is never decremented, so the recursion stops only at
		// leaves.
		if (depth == 0)
			return false;

		// allow unlimited depth
		if (depth != -1)
			depth--;

		int count = m_arrChildren.Count;

		for (int i = 0; i < count; i++)
		{
			INNodeContainer child = m_arrChildren[i] as INNodeContainer;

			if (child != null && child.IsDescendant(node, depth))
				return true;
		}

		return false;
	}
	/// <summary>
	/// Gets the descendants count accepted by the filter.
	/// </summary>
	/// <param name="filter">The filter to use.</param>
	/// <param name="depth">The depth to scan for descendant nodes.</param>
	/// <returns>Returns the number of descendant nodes that are accepted by the filter.</returns>
	public int DescendantsCount(INFilter filter, int depth)
	{
		// The count includes children that pass the filter, plus the recursive counts of child
		// containers. Containers that fail the filter are still searched. With depth 1, a child
		// container with 2 matching children adds 2.
		if (depth == 0)
			return ChildrenCount(filter);

		// allow unlimited depth
		if (depth != -1)
			depth--;

		int filteredCount = ChildrenCount(filter);
		int count = m_arrChildren.Count;

		for (int i = 0; i < count; i++)
		{
			INNodeContainer container = m_arrChildren[i] as INNodeContainer;

			if (container != null)
				filteredCount += container.DescendantsCount(filter, depth);
		}

		return filteredCount;
	}
	/// <summary>
	/// Gets a child node at specified index.
	/// </summary>
	/// <param name="index">The child node index.</param>
	/// <returns>Returns the child node at the specified index.</returns>
	public INNode GetChildAt(int index)
	{
		// Throws ArgumentOutOfRangeException for an index outside 0 to Count - 1.
		return (INNode)m_arrChildren[index];
	}
	/// <summary>
	/// Accumulates all the descendant nodes that pass conform to the specified filter and depth into the specified Nevron.Dom.NNodeList instance.
	/// </summary>
	/// <param name="filter">The Nevron.Utility.INFilter instance used to filter the descendant nodes.</param>
	/// <param name="depth">The maximum depth of the filtered nodes.</param>
	/// <param name="list">The Nevron.Dom.NNodeList in which to accumulate the descendant nodes.</param>
	public void AccumulateDescendants(INFilter filter, int depth, NNodeList list)
	{
		// if the depth is 0 just accumulate the children in list
		if (depth == 0)
		{
			AccumulateChildren(filter, list);

			return;
		}

		// allow unlimited depth
		if (depth != -1)
			depth--;

		// Adds nodes in pre-order: each accepted child comes before its own descendants. Children
		// that fail the filter are still descended into.
		int count = m_arrChildren.Count;

		for (int i = 0; i < count; i++)
		{
			// accumulate the child
			INNode child = m_arrChildren[i] as INNode;

			if (child != null)			
			{
				// if the child is accepted by the filter, add it
				if (filter == null || filter.Filter(child))
					list.Add(child);

				// iterate through the descendants of node container children
				INNodeContainer childContainer = child as INNodeContainer;

				if(childContainer != null)
					childContainer.AccumulateDescendants(filter, depth, list);
			}
		}
	}
#endregion

#region Children PropertyChanging/Changed Tunneling
/// <summary>
/// This virtual method is called before a child's property is changed, in case the ShouldTunnelPropertyChanging 
/// property is set to true. Override this method to do your specific child's property changing code.
/// </summary>
/// <param name="sender">Instance of the INUINode, for which a property is changing.</param>
/// <param name="e">NPropertyChangingEventArgs, that specifies the property which is changing.</param>
public virtual void OnChildPropertyChanging(INUINode sender, NPropertyChangingEventArgs e)
{
}
/// <summary>
/// This virtual method is called after a child's property has changed, if the ShouldTunnelPropertyChanging 
/// property is true. This effectively allows container nodes to respond to a child node propeprty change in 
/// a way transparent to the children themselves.
/// Override this method to do your specific child's property changed code.
/// </summary>
/// <param name="sender">Instance of the INUINode, for which the property has changed.</param>
/// <param name="e">NPropertyChangedEventArgs, that specifies the property which has changed.</param>
public virtual void OnChildPropertyChanged(INUINode sender, NPropertyChangedEventArgs e)
{
}
#endregion

#region Child ContextMenu Requested Virtual Function
/// <summary>
/// This virtual method is called when child of this container requests context menu.
/// </summary>
/// <param name="sender">Instance of the INUINode, which requests the context menu.</param>
/// <param name="e">NContextMenuEventArgs, that specifies the request for context menu.</param>
public virtual void OnChildContextMenuRequested(INUINode sender, NContextMenuEventArgs e)
{
}
#endregion

#region Node Insertion/Removal/IndexChanging Virtual Functions
	/// <summary>
	/// This method is called before a node is inserted into the container, as a result of a NNodeContainer.Insert method call.
	/// Overhide this method will all your code, which should be executed before a node is inserted into the container.
	/// </summary>
	/// <param name="index">The index at which the specified node will be inserted into the node container.</param>
	/// <param name="node">Node instance whos being inserted.</param>
	protected virtual void OnInserting(int index, INNode node)
	{
	}
	/// <summary>
	/// This method is called after a node is inserted into the container, as a result of a NNodeContainer.Insert method call.
	/// Overhide this method will all your code, which should be executed after a node has been inserted into the container.
	/// </summary>
	/// <param name="index">The index at which the specified node was inserted into the node container.</param>
	/// <param name="node">Node instance whos been inserted.</param>
	protected virtual void OnInserted(int index, INNode node)
	{
		// The sink is notified before the child learns its parent changed. Keep this order if
		// handlers on either side depend on it.
		if (m_EventSinkService != null)
			m_EventSinkService.FireNodeInserted(this, node);

		NUINode childNode = node as NUINode;

		if (childNode != null)
			childNode.OnParentNodeChanged(EventArgs.Empty);
	}

	/// <summary>
	/// This method is called before a node is removed from the container, as a result of a NNodeContainer.RemoveAt method call.
	/// Overhide this method will all your code, which should be executed before a node is removed from the container.
	/// </summary>
	/// <param name="node">Node instance whos being removed.</param>
	protected virtual void OnRemoving(INNode node)
	{
	}
	/// <summary>
	/// This method is called after a node has been removed from the container, as a result of a NNodeContainer.RemoveAt method call.
	/// Overhide this method will all your code, which should be executed after a node has been removed from the container.
	/// </summary>
	/// <param name="node">Node instance whos been removed.</param>
	protected virtual void OnRemoved(INNode node)
	{
		if (m_EventSinkService != null)
			m_EventSinkService.FireNodeRemoved(this, node);

		NUINode childNode = node as NUINode;

		if (childNode != null)
			childNode.OnParentNodeChanged(EventArgs.Empty);
	}
	/// <summary>
	/// This method is called before all the nodes are removed from the container as a result of a call to NNodeContainer.RemoveAll.
	/// </summary>
	protected virtual void OnStartRemoveAll()
	{
	}
	/// <summary>
	/// This method is called after all the nodes have been removed from the container, as a result of a call to NNodeContainer.RemoveAll.
	/// </summary>
	protected virtual void OnEndRemoveAll()
	{
	}
	/// <summary>
	/// This method is called when the container RemoveAll method throws an exception.
	/// </summary>
	protected virtual void OnAbortRemoveAll()
	{
	}

	/// <summary>
	/// This method is called before the child's index is changed.
	/// </summary>
	/// <param name="node">Child node whose index is going to be changed.</param>
	/// <param name="curIndex">Node's current index.</param>
	/// <param name="newIndex">Node's new index.</param>
	protected virtual void OnIndexChanging(INNode node, int curIndex, int newIndex)
	{
	}
	/// <summary>
	/// This method is called when the child's index is changed.
	/// </summary>
	/// <param name="node">Child which index was changed.</param>
	/// <param name="curIndex">Node's new index.</param>
	/// <param name="oldIndex">Node's old index.</param>
	protected virtual void OnIndexChanged(INNode node, int curIndex, int oldIndex)
	{
		// Only the moved node is reported, although SetChildIndex also moved the node it swapped
		// with.
		if (m_EventSinkService != null)
			m_EventSinkService.FireNodeIndexChanged(this, node);
	}
#endregion

#region Children PropertyChanging/Changed Tunneling
/// <summary>
/// Tunnels the OnPropertyChanging event down to children.
/// </summary>
/// <param name="sender">Instance of the INUINode, for which a property is changing.</param>
/// <param name="e">NPropertyChangingEventArgs, that specifies the property which is changing.</param>
public virtual void TunnelPropertyChanging(Nevron.Dom.INNode sender, NPropertyChangingEventArgs e)
{
	// Only direct children are notified here. Child containers pass the change further down from
	// their OnParentPropertyChanged when their own tunnelling flag is set. The original sender is
	// kept at every level.
	int count = m_arrChildren.Count;

	for (int i = 0; i < count; i++)
	{
		NUINode child = m_arrChildren[i] as NUINode;

		if (child != null)
			child.OnParentPropertyChanging(sender, e);
	}
}
/// <summary>
/// Tunnels the OnPropertyChanged event down to children.
/// </summary>
/// <param name="sender">Instance of the INUINode, for which the property has changed.</param>
/// <param name="e">NPropertyChangingEventArgs, that specifies the property which has changed.</param>
public virtual void TunnelPropertyChanged(Nevron.Dom.INNode sender, NPropertyChangedEventArgs e)
{
	int count = m_arrChildren.Count;

	for (int i = 0; i < count; i++)
	{
		NUINode child = m_arrChildren[i] as NUINode;

		if (child != null)
			child.OnParentPropertyChanged(sender, e);
	}
}
#endregion

#region Overrides
	/// <summary>
	/// This method is called in the constructor of this class and sets some default fields.
	/// </summary>
	protected override void InitializeDefault()
	{
		base.InitializeDefault ();
		
		m_arrChildren = new ArrayList();

		// By default only completed changes are tunnelled to children. Changing notifications stay
		// local unless enabled.
		m_ShouldTunnelPropertyChanging = false;
		m_ShouldTunnelPropertyChanged = true;
	}
	protected override void OnPropertyChanging(NPropertyChangingEventArgs e)
	{
		base.OnPropertyChanging (e);
		
		// The node's own handling runs first, then children are told, with this container as the
		// sender.
		if (m_ShouldTunnelPropertyChanging)
			TunnelPropertyChanging(this, e);
	}
	protected override void OnPropertyChanged(NPropertyChangedEventArgs e)
	{
		base.OnPropertyChanged (e);
		
		if (m_ShouldTunnelPropertyChanged)
			TunnelPropertyChanged(this, e);
	}
	protected internal override void OnParentPropertyChanging(Nevron.Dom.INNode sender, NPropertyChangingEventArgs e)
	{
		base.OnParentPropertyChanging (sender, e);
		
		// Forwards a change from higher up, so a tree of containers passes it all the way down. A
		// container with the flag off stops it for its whole subtree.
		if (m_ShouldTunnelPropertyChanging)
			TunnelPropertyChanging(sender, e);
	}
	protected internal override void OnParentPropertyChanged(Nevron.Dom.INNode sender, NPropertyChangedEventArgs e)
	{
		base.OnParentPropertyChanged (sender, e);
		
		if (m_ShouldTunnelPropertyChanged)
			TunnelPropertyChanged(sender, e);
	}
#endregion

#region Properties
	public virtual Nevron.Dom.NNodeEventSinkService EventSinkService
	{
		get
		{
			return m_EventSinkService;
		}
		set
		{
			m_EventSinkService = value;
		}
	}
	public bool ShouldTunnelPropertyChanging
	{
		get 
		{ 
			return m_ShouldTunnelPropertyChanging; 
		}

		set
		{		
			m_ShouldTunnelPropertyChanging = value; 
		}
	}

	public bool ShouldTunnelPropertyChanged
	{
		get
		{
			return m_ShouldTunnelPropertyChanged;
		}
		set
		{
			m_ShouldTunnelPropertyChanged = value;
		}
	}
#endregion

//fields
	internal bool m_ShouldTunnelPropertyChanging;
	internal bool m_ShouldTunnelPropertyChanged;

	/// <summary>
	/// Holds the children in order. It is created in InitializeDefault, so it is never null after
	/// construction. Items are expected to be INNode instances.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	protected internal ArrayList m_arrChildren;
	[NonSerialized]
	[NReferenceField]
	internal Nevron.Dom.NNodeEventSinkService m_EventSinkService = null;
}
}
