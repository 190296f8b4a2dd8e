// Stand-in for the outside Nevron.GraphicsCore styles: fill, stroke, font, text, shadow, background and
// interactivity styles hold what the caller sets; the chart stand-in reads them when it draws.
using System.Drawing;

namespace Nevron.GraphicsCore
{
	public enum GradientStyle { Horizontal, Vertical }
	public enum GradientVariant { Variant1, Variant2 }
	public enum ShadowType { None, Solid, LinearBlur, RadialBlur, GaussianBlur }
	public enum CursorType { Default, Hand }

	public abstract partial class NFillStyle
	{
		/// <summary>A brush that paints this fill over the given bounds (a fill the stand-in can't paint is left clear).</summary>
		public virtual Brush CreateBrush(RectangleF bounds) { return new SolidBrush(Color.Transparent); }
	}

	public partial class NColorFillStyle : NFillStyle
	{
		public NColorFillStyle(Color color)
		{
			Color = color;
		}

		public Color Color { get; set; }
		public override Brush CreateBrush(RectangleF bounds) { return new SolidBrush(Color); }
	}

	public partial class NGradientFillStyle : NFillStyle
	{
		public NGradientFillStyle(GradientStyle style, GradientVariant variant, Color beginColor, Color endColor)
		{
			Style = style;
			Variant = variant;
			BeginColor = beginColor;
			EndColor = endColor;
		}

		public GradientStyle Style { get; set; }
		public GradientVariant Variant { get; set; }
		public Color BeginColor { get; set; }
		public Color EndColor { get; set; }

		/// <summary>
		/// Style and Variant are ignored in this stub: every gradient runs left to right from
		/// BeginColor to EndColor, and bounds under one pixel wide or high give a solid BeginColor
		/// brush, unlike Nevron, whose gradient fill follows its style and variant.
		/// </summary>
		public override Brush CreateBrush(RectangleF bounds)
		{
			if (bounds.Width < 1 || bounds.Height < 1)
				return new SolidBrush(BeginColor);
			return new System.Drawing.Drawing2D.LinearGradientBrush(bounds, BeginColor, EndColor, System.Drawing.Drawing2D.LinearGradientMode.Horizontal);
		}
	}

	public partial class NFontStyle
	{
		public NFontStyle(string name, float emSize)
		{
			Name = name;
			EmSize = new NLength(emSize, NGraphicsUnit.Point);
		}

		public string Name { get; set; }
		public NLength EmSize { get; set; }
		public Font CreateFont() { return new Font(Name, EmSize.ToPixels(0) * 72f / 96f, GraphicsUnit.Point); }
	}

	public partial class NShadowStyle
	{
		public ShadowType Type { get; set; }
		public Color Color { get; set; } = Color.Gray;
	}

	public partial class NTextStyle
	{
		public NFontStyle FontStyle { get; set; } = new NFontStyle("Arial", 9);
		public NFillStyle FillStyle { get; set; } = new NColorFillStyle(Color.Black);
		public NShadowStyle ShadowStyle { get; set; } = new NShadowStyle();
		public NPointL Offset { get; set; } = new NPointL(0, 0);
	}

	public partial class NStrokeStyle
	{
		public NLength Width { get; set; } = new NLength(1, NGraphicsUnit.Pixel);
		public Color Color { get; set; } = Color.Black;
	}

	public partial class NBackgroundStyle
	{
		public NFillStyle FillStyle { get; set; } = new NColorFillStyle(Color.White);
	}

	public partial class NCursorAttribute
	{
		public CursorType Type { get; set; }
	}

	public partial class NInteractivityStyle
	{
		public NCursorAttribute Cursor { get; set; } = new NCursorAttribute();
	}
}
