// Stand-in for the outside Nevron.GraphicsCore integer geometry the controls library (008) uses:
// a point, a size and a rectangle, as plain values.
using System.Drawing;

namespace Nevron.GraphicsCore
{
	public partial struct NPoint
	{
		public int X;
		public int Y;

		public NPoint(int x, int y)
		{
			X = x;
			Y = y;
		}
	}

	public partial struct NSize
	{
		public int Width;
		public int Height;

		public NSize(int width, int height)
		{
			Width = width;
			Height = height;
		}

		public NSize(Size size) : this(size.Width, size.Height)
		{
		}
	}

	public partial struct NRectangle
	{
		public int X;
		public int Y;
		public int Width;
		public int Height;

		public NRectangle(int x, int y, int width, int height)
		{
			X = x;
			Y = y;
			Width = width;
			Height = height;
		}

		public NRectangle(Rectangle r) : this(r.X, r.Y, r.Width, r.Height)
		{
		}

		public int Right { get { return X + Width; } }
		public int Bottom { get { return Y + Height; } }

		public RectangleF ToRectangleF()
		{
			return new RectangleF(X, Y, Width, Height);
		}
	}
}
