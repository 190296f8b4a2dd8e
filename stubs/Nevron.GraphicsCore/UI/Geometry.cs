// Stand-in for the outside Nevron.GraphicsCore geometry and length types used by Nevron.UI: only the members
// that code calls.
using System.Drawing;

namespace Nevron.GraphicsCore
{
	public partial struct NPointF
	{
		public float X;
		public float Y;

		public NPointF(float x, float y)
		{
			X = x;
			Y = y;
		}
	}

	public partial struct NSizeF
	{
		public float Width;
		public float Height;

		public NSizeF(float width, float height)
		{
			Width = width;
			Height = height;
		}

		public NSizeF(SizeF size) : this(size.Width, size.Height)
		{
		}
	}

	public partial struct NRectangleF
	{
		public NRectangleF(RectangleF r) : this(r.X, r.Y, r.Width, r.Height)
		{
		}

		public float Right { get { return X + Width; } }
		public float Bottom { get { return Y + Height; } }

		public RectangleF ToRectangleF()
		{
			return new RectangleF(X, Y, Width, Height);
		}
	}

	public partial struct NMarginsF
	{
		public float Left;
		public float Top;
		public float Right;
		public float Bottom;

		public NMarginsF(float left, float top, float right, float bottom)
		{
			Left = left;
			Top = top;
			Right = right;
			Bottom = bottom;
		}
	}

	public partial struct NLength
	{
		/// <summary>A length in pixels.</summary>
		public NLength(float value) : this(value, NGraphicsUnit.Pixel)
		{
		}
	}

	public partial class LengthConverter
	{
		public float ConvertNLengthToPixels(NLength length)
		{
			return length.ToPixels(0);
		}
	}

	public interface INLengthConverterProvider
	{
		LengthConverter LengthConverter { get; }
	}

	public enum ParagraphAlignment
	{
		Left,
		Center,
		Right,
		Justify
	}
}

namespace Nevron.GraphicsCore
{
	public partial class NPointFList
	{
		public static System.Drawing.PointF[] ToPointFArray(NPointF[] points)
		{
			System.Drawing.PointF[] result = new System.Drawing.PointF[points.Length];
			for (int i = 0; i < points.Length; i++)
				result[i] = new System.Drawing.PointF(points[i].X, points[i].Y);
			return result;
		}
	}
}
