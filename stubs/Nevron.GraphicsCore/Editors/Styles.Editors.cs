// Stand-in for the outside Nevron.GraphicsCore appearance styles that the editors (004) edit and the grid
// (005) draws with. Each style is a DOM attribute (Nevron.Dom.NAttribute): it keeps the values set on it,
// clones deeply, and draws a plain GDI+ preview of itself.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using Nevron.Dom;

namespace Nevron.GraphicsCore
{
	/// <summary>Base of the styles: a DOM attribute that can draw a preview of itself.</summary>
	[Serializable]
	public abstract partial class NAppearanceStyle : NAttribute
	{
		/// <summary>A bitmap of the given size showing the style, framed by a border of the given colour and width (0: none).</summary>
		public virtual Bitmap CreatePreview(NSize size, Color borderColor, int borderWidth)
		{
			Bitmap bitmap = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height), PixelFormat.Format32bppArgb);
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				Rectangle bounds = new Rectangle(0, 0, bitmap.Width, bitmap.Height);
				PaintPreview(g, bounds);
				if (borderWidth > 0)
				{
					using (Pen pen = new Pen(borderColor, borderWidth))
					{
						pen.Alignment = PenAlignment.Inset;
						g.DrawRectangle(pen, 0, 0, bitmap.Width - 1, bitmap.Height - 1);
					}
				}
			}
			return bitmap;
		}

		/// <summary>Draws the style into the rectangle.</summary>
		protected abstract void PaintPreview(Graphics g, Rectangle bounds);
	}

	[Serializable]
	public abstract partial class NFillStyle : NAppearanceStyle
	{
		public NImageFiltersStyle m_ImageFiltersStyle;

		/// <summary>True when the fill paints nothing visible.</summary>
		public virtual bool IsTransparent()
		{
			return false;
		}

		/// <summary>A bitmap of the given size and pixel format filled with this fill.</summary>
		public Bitmap GetBitmap(NSize size, PixelFormat pixelFormat)
		{
			Bitmap bitmap = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height), pixelFormat);
			using (Graphics g = Graphics.FromImage(bitmap))
				PaintPreview(g, new Rectangle(0, 0, bitmap.Width, bitmap.Height));
			return bitmap;
		}

		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			using (Brush brush = CreateBrush(bounds))
				g.FillRectangle(brush, bounds);
		}
	}

	public partial class NColorFillStyle
	{
		public NColorFillStyle() : this(Color.White)
		{
		}

		public override bool IsTransparent()
		{
			return Color.A == 0;
		}
	}

	public partial class NGradientFillStyle
	{
		public NGradientFillStyle() : this(GradientStyle.Horizontal, GradientVariant.Variant1, Color.White, Color.Black)
		{
		}
	}

	[Serializable]
	public partial class NHatchFillStyle : NFillStyle
	{
		public NHatchFillStyle() : this(HatchStyle.Horizontal, Color.Black, Color.White)
		{
		}

		public NHatchFillStyle(HatchStyle style, Color foregroundColor, Color backgroundColor)
		{
			Style = style;
			ForegroundColor = foregroundColor;
			BackgroundColor = backgroundColor;
		}

		public HatchStyle Style { get; set; }
		public Color ForegroundColor { get; set; }
		public Color BackgroundColor { get; set; }

		public override Brush CreateBrush(RectangleF bounds)
		{
			return new HatchBrush(Style, ForegroundColor, BackgroundColor);
		}

		public override bool IsTransparent()
		{
			return ForegroundColor.A == 0 && BackgroundColor.A == 0;
		}
	}

	public partial class NStrokeStyle : NAppearanceStyle
	{
		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			using (Pen pen = CreatePen())
				g.DrawLine(pen, bounds.Left, bounds.Top + bounds.Height / 2, bounds.Right, bounds.Top + bounds.Height / 2);
		}
	}

	public partial class NShadowStyle : NAppearanceStyle
	{
		public NShadowStyle()
		{
			Offset = new NPointL(5, 5);
			Scale = 1;
			FadeLength = new NLength(5);
		}

		public NShadowStyle(ShadowType type, Color color, NPointL offset, float scale, NLength fadeLength)
		{
			Type = type;
			Color = color;
			Offset = offset;
			Scale = scale;
			FadeLength = fadeLength;
		}

		/// <summary>How far the shadow falls from the shape.</summary>
		public NPointL Offset { get; set; }
		/// <summary>The size of the shadow against the shape's (1: the same size), about the shape's centre.</summary>
		public float Scale { get; set; }
		/// <summary>How far a blurred shadow fades out.</summary>
		public NLength FadeLength { get; set; }

		/// <summary>The shadow's rectangle for a shape in shapeBounds.</summary>
		public NRectangleF GetShadowRect(NRectangleF shapeBounds, LengthConverter converter)
		{
			float w = shapeBounds.Width * Scale;
			float h = shapeBounds.Height * Scale;
			return new NRectangleF(shapeBounds.X + (shapeBounds.Width - w) / 2 + converter.ConvertNLengthToLength(Offset.X),
				shapeBounds.Y + (shapeBounds.Height - h) / 2 + converter.ConvertNLengthToLength(Offset.Y), w, h);
		}

		/// <summary>The rectangle that a shape in shapeBounds covers together with its shadow.</summary>
		public NRectangleF GetBoundRect(NRectangleF shapeBounds, NLengthConverter converter)
		{
			if (Type == ShadowType.None)
				return shapeBounds;
			return NRectangleF.Union(shapeBounds, GetShadowRect(shapeBounds, converter));
		}

		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			Rectangle shape = new Rectangle(bounds.X, bounds.Y, bounds.Width * 3 / 4, bounds.Height * 3 / 4);
			if (Type != ShadowType.None)
			{
				using (Brush brush = new SolidBrush(Color))
					g.FillRectangle(brush, shape.X + bounds.Width / 4, shape.Y + bounds.Height / 4, shape.Width, shape.Height);
			}
			g.FillRectangle(Brushes.White, shape);
			g.DrawRectangle(Pens.Black, shape);
		}
	}

	public partial class NTextStyle : NAppearanceStyle
	{
		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			using (Font font = FontStyle.CreateFont())
			using (Brush brush = FillStyle.CreateBrush(bounds))
			using (StringFormat format = new StringFormat())
			{
				format.Alignment = StringAlignment.Center;
				format.LineAlignment = StringAlignment.Center;
				g.DrawString("Abc", font, brush, bounds, format);
			}
		}
	}

	public partial class NFontStyle : NAppearanceStyle
	{
		public NFontStyle() : this("Arial", 9)
		{
		}

		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			using (Font font = CreateFont())
				g.DrawString("Abc", font, Brushes.Black, bounds);
		}
	}

	public partial class NStringFormatStyle : NAppearanceStyle
	{
		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			g.DrawRectangle(Pens.Black, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1);
		}
	}

	public partial class NBackgroundStyle : NAppearanceStyle
	{
		public NFrameStyle FrameStyle { get; set; }

		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			if (FillStyle != null)
			{
				using (Brush brush = FillStyle.CreateBrush(bounds))
					g.FillRectangle(brush, bounds);
			}
			if (FrameStyle != null)
				FrameStyle.Paint(g, bounds);
		}
	}

	public partial class NImageFiltersStyle : NAppearanceStyle
	{
		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			g.FillRectangle(Brushes.White, bounds);
		}
	}

	public partial class NInteractivityStyle : NAppearanceStyle
	{
		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			g.FillRectangle(Brushes.White, bounds);
		}
	}

	public enum FrameBevelStyle
	{
		None,
		Raised,
		Sunken
	}

	/// <summary>A frame drawn around a rectangle.</summary>
	[Serializable]
	public abstract partial class NFrameStyle : NAppearanceStyle
	{
		/// <summary>Draws the frame inside the rectangle.</summary>
		public abstract void Paint(Graphics g, Rectangle bounds);

		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			g.FillRectangle(Brushes.White, bounds);
			Paint(g, bounds);
		}
	}

	/// <summary>A frame of an outer bevel, a border and an inner bevel, each a band of the given width in pixels.</summary>
	[Serializable]
	public partial class NStandardFrameStyle : NFrameStyle
	{
		public NStandardFrameStyle()
		{
			OuterBevelStyle = FrameBevelStyle.None;
			OuterBevelLength = new NLength(3);
			OuterBevelLightColor = Color.White;
			OuterBevelDarkColor = Color.Gray;
			OuterBorderColor = Color.Black;
			OuterBorderLength = new NLength(1);
			InnerBorderColor = Color.Black;
			InnerBorderLength = new NLength(0);
			InnerBevelStyle = FrameBevelStyle.None;
			InnerBevelLength = new NLength(3);
			InnerBevelLightColor = Color.White;
			InnerBevelDarkColor = Color.Gray;
		}

		public FrameBevelStyle OuterBevelStyle { get; set; }
		public NLength OuterBevelLength { get; set; }
		public Color OuterBevelLightColor { get; set; }
		public Color OuterBevelDarkColor { get; set; }
		public Color OuterBorderColor { get; set; }
		public NLength OuterBorderLength { get; set; }
		public Color InnerBorderColor { get; set; }
		public NLength InnerBorderLength { get; set; }
		public FrameBevelStyle InnerBevelStyle { get; set; }
		public NLength InnerBevelLength { get; set; }
		public Color InnerBevelLightColor { get; set; }
		public Color InnerBevelDarkColor { get; set; }

		public override void Paint(Graphics g, Rectangle bounds)
		{
			Rectangle r = bounds;
			r = PaintBevel(g, r, OuterBevelStyle, OuterBevelLength, OuterBevelLightColor, OuterBevelDarkColor);
			r = PaintBand(g, r, OuterBorderColor, OuterBorderLength);
			r = PaintBand(g, r, InnerBorderColor, InnerBorderLength);
			PaintBevel(g, r, InnerBevelStyle, InnerBevelLength, InnerBevelLightColor, InnerBevelDarkColor);
		}

		static Rectangle PaintBand(Graphics g, Rectangle r, Color color, NLength length)
		{
			int w = (int)length.ToPixels(0);
			if (w <= 0)
				return r;
			using (Pen pen = new Pen(color, w))
			{
				pen.Alignment = PenAlignment.Inset;
				g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1);
			}
			r.Inflate(-w, -w);
			return r;
		}

		static Rectangle PaintBevel(Graphics g, Rectangle r, FrameBevelStyle style, NLength length, Color light, Color dark)
		{
			int w = (int)length.ToPixels(0);
			if (style == FrameBevelStyle.None || w <= 0)
				return r;
			Color topLeft = style == FrameBevelStyle.Raised ? light : dark;
			Color bottomRight = style == FrameBevelStyle.Raised ? dark : light;
			using (Brush tl = new SolidBrush(topLeft))
			using (Brush br = new SolidBrush(bottomRight))
			{
				g.FillRectangle(tl, r.X, r.Y, r.Width, w);
				g.FillRectangle(tl, r.X, r.Y, w, r.Height);
				g.FillRectangle(br, r.X, r.Bottom - w, r.Width, w);
				g.FillRectangle(br, r.Right - w, r.Y, w, r.Height);
			}
			r.Inflate(-w, -w);
			return r;
		}
	}

	public enum ImageFrameType
	{
		None,
		Raised,
		Embed,
		Emboss,
		Frame,
		Rounded,
		Colonial,
		Common,
		Thin,
		Gradient
	}

	/// <summary>A frame drawn as a tube with rounded corners, lit from the top left; the edges are given in percent of the tube.</summary>
	[Serializable]
	public partial class NImageFrameStyle : NFrameStyle
	{
		public NImageFrameStyle()
		{
			Type = ImageFrameType.Raised;
			OuterEdgePercent = 50;
			InnerEdgePercent = 50;
			BackgroundColor = Color.White;
			LightColor = Color.White;
			ShadowColor = Color.Gray;
			CornerMargins = new NMarginsL(new NLength(10), new NLength(10), new NLength(10), new NLength(10));
			TubeMargins = new NMarginsL(new NLength(6), new NLength(6), new NLength(6), new NLength(6));
			LightEffectSize = new NLength(2);
			FillStyle = new NColorFillStyle(Color.LightGray);
		}

		public ImageFrameType Type { get; set; }
		public float OuterEdgePercent { get; set; }
		public float InnerEdgePercent { get; set; }
		public Color BackgroundColor { get; set; }
		public Color LightColor { get; set; }
		public Color ShadowColor { get; set; }
		public NMarginsL CornerMargins { get; set; }
		public NMarginsL TubeMargins { get; set; }
		public NLength LightEffectSize { get; set; }
		/// <summary>The fill of the tube.</summary>
		public NFillStyle FillStyle { get; set; }

		public override void Paint(Graphics g, Rectangle bounds)
		{
			if (Type == ImageFrameType.None)
				return;
			int tube = Math.Max(1, (int)TubeMargins.Left.ToPixels(0));
			float corner = Math.Max(1, CornerMargins.Left.ToPixels(0));
			RectangleF outer = new RectangleF(bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1);
			using (GraphicsPath path = RoundRect(outer, corner))
			using (Brush fill = FillStyle == null ? new SolidBrush(BackgroundColor) : FillStyle.CreateBrush(outer))
			using (Pen light = new Pen(LightColor, Math.Max(1, LightEffectSize.ToPixels(0))))
			using (Pen shadow = new Pen(ShadowColor, Math.Max(1, LightEffectSize.ToPixels(0))))
			{
				RectangleF inner = outer;
				inner.Inflate(-tube, -tube);
				if (inner.Width > 0 && inner.Height > 0)
				{
					using (GraphicsPath innerPath = RoundRect(inner, Math.Max(1, corner - tube)))
					{
						path.AddPath(innerPath, false);
						g.FillPath(fill, path);
						g.DrawPath(shadow, innerPath);
					}
				}
				else
				{
					g.FillPath(fill, path);
				}
				g.DrawArc(light, outer.X, outer.Y, corner, corner, 180, 90);
				g.DrawLine(light, outer.X + corner / 2, outer.Y, outer.Right - corner / 2, outer.Y);
				g.DrawLine(light, outer.X, outer.Y + corner / 2, outer.X, outer.Bottom - corner / 2);
			}
		}

		static GraphicsPath RoundRect(RectangleF r, float d)
		{
			d = Math.Min(d, Math.Min(r.Width, r.Height));
			GraphicsPath path = new GraphicsPath();
			path.AddArc(r.X, r.Y, d, d, 180, 90);
			path.AddArc(r.Right - d, r.Y, d, d, 270, 90);
			path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90);
			path.AddArc(r.X, r.Bottom - d, d, d, 90, 90);
			path.CloseFigure();
			return path;
		}
	}

	public enum BackplaneShape
	{
		Rectangle,
		SmoothEdgeRectangle,
		Ellipse
	}

	/// <summary>A shape filled behind a text or a label, inflated by Inflate around the content.</summary>
	[Serializable]
	public partial class NBackplaneStyle : NAppearanceStyle
	{
		public NBackplaneStyle()
		{
			Visible = true;
			Shape = BackplaneShape.Rectangle;
			Inflate = new NSizeL(new NLength(3), new NLength(3));
			EdgePercent = 20;
			FillStyle = new NColorFillStyle(Color.White);
			StrokeStyle = new NStrokeStyle(1, Color.Black);
		}

		public bool Visible { get; set; }
		public BackplaneShape Shape { get; set; }
		public NSizeL Inflate { get; set; }
		public float EdgePercent { get; set; }
		public NFillStyle FillStyle { get; set; }
		public NStrokeStyle StrokeStyle { get; set; }

		/// <summary>The rectangle the backplane covers around the content rectangle.</summary>
		public NRectangleF GetPaintableRect(NRectangleF contentRect, NLengthConverter converter)
		{
			float dx = converter.ConvertNLengthToLength(Inflate.Width);
			float dy = converter.ConvertNLengthToLength(Inflate.Height);
			return new NRectangleF(contentRect.X - dx, contentRect.Y - dy, contentRect.Width + 2 * dx, contentRect.Height + 2 * dy);
		}

		/// <summary>The outline of the backplane in the rectangle.</summary>
		public GraphicsPath CreatePath(RectangleF r)
		{
			GraphicsPath path = new GraphicsPath();
			switch (Shape)
			{
				case BackplaneShape.Ellipse:
					path.AddEllipse(r);
					break;
				case BackplaneShape.SmoothEdgeRectangle:
					float d = Math.Max(1, Math.Min(r.Width, r.Height) * EdgePercent / 100f);
					path.AddArc(r.X, r.Y, d, d, 180, 90);
					path.AddArc(r.Right - d, r.Y, d, d, 270, 90);
					path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90);
					path.AddArc(r.X, r.Bottom - d, d, d, 90, 90);
					path.CloseFigure();
					break;
				default:
					path.AddRectangle(r);
					break;
			}
			return path;
		}

		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			if (!Visible)
				return;
			Rectangle r = bounds;
			r.Inflate(-2, -2);
			using (GraphicsPath path = CreatePath(r))
			{
				if (FillStyle != null)
				{
					using (Brush brush = FillStyle.CreateBrush(r))
						g.FillPath(brush, path);
				}
				if (StrokeStyle != null)
				{
					using (Pen pen = StrokeStyle.CreatePen())
						g.DrawPath(pen, path);
				}
			}
		}
	}

	public enum MapMode
	{
		RelativeToObject,
		RelativeToViewer,
		Sphere
	}

	public enum MapLayout
	{
		Stretched,
		Fitted,
		Centered,
		Tiled,
		StretchedToWidth,
		StretchedToHeight,
		CropFitted
	}

	/// <summary>How a texture (an image fill) is laid over a shape.</summary>
	[Serializable]
	public partial class NTextureMappingStyle : NAttribute
	{
		public NTextureMappingStyle()
		{
			MappingMode = MapMode.RelativeToObject;
			MappingLayout = MapLayout.Stretched;
			XScale = 1;
			YScale = 1;
			BorderColor = Color.White;
		}

		public MapMode MappingMode { get; set; }
		public MapLayout MappingLayout { get; set; }
		public float XScale { get; set; }
		public float YScale { get; set; }
		public Color BorderColor { get; set; }

		/// <summary>True for the layouts that can leave part of the shape uncovered, which the border colour fills.</summary>
		public bool UsesBorderColor()
		{
			switch (MappingLayout)
			{
				case MapLayout.Fitted:
				case MapLayout.Centered:
				case MapLayout.StretchedToWidth:
				case MapLayout.StretchedToHeight:
					return true;
				default:
					return false;
			}
		}
	}

	public partial struct NMarginsL
	{
		public NMarginsL(NLength left, NLength top, NLength right, NLength bottom)
		{
			Left = left;
			Top = top;
			Right = right;
			Bottom = bottom;
		}

		public NLength Left { get; set; }
		public NLength Top { get; set; }
		public NLength Right { get; set; }
		public NLength Bottom { get; set; }
	}

	public partial struct NRectangleF
	{
		public NSizeF Size
		{
			get { return new NSizeF(Width, Height); }
		}

		public void Inflate(float dx, float dy)
		{
			X -= dx;
			Y -= dy;
			Width += 2 * dx;
			Height += 2 * dy;
		}

		public static NRectangleF Union(NRectangleF a, NRectangleF b)
		{
			float left = Math.Min(a.X, b.X);
			float top = Math.Min(a.Y, b.Y);
			return new NRectangleF(left, top, Math.Max(a.Right, b.Right) - left, Math.Max(a.Bottom, b.Bottom) - top);
		}
	}

	public partial class NMeasurementUnit
	{
		// Units are told apart by kind and name, so a unit copied by a deep clone still equals the shared one.
		public override bool Equals(object obj)
		{
			NMeasurementUnit other = obj as NMeasurementUnit;
			return other != null && other.GetType() == GetType() && other.Name == Name;
		}

		public override int GetHashCode()
		{
			return Name == null ? 0 : Name.GetHashCode();
		}

		public static bool operator ==(NMeasurementUnit a, NMeasurementUnit b)
		{
			return ReferenceEquals(a, null) ? ReferenceEquals(b, null) : a.Equals(b);
		}

		public static bool operator !=(NMeasurementUnit a, NMeasurementUnit b)
		{
			return !(a == b);
		}
	}
}
