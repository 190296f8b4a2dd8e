// Stand-in for the outside Nevron.GraphicsCore geometry members the editors (004) and the grid (005)
// use: containment and intersection of rectangles, as System.Drawing's rectangles do them.
namespace Nevron.GraphicsCore
{
	public partial struct NRectangle
	{
		public bool Contains(int x, int y)
		{
			return x >= X && x < Right && y >= Y && y < Bottom;
		}

		public bool Contains(NRectangle rect)
		{
			return X <= rect.X && rect.Right <= Right && Y <= rect.Y && rect.Bottom <= Bottom;
		}

		public bool IntersectsWith(NRectangle rect)
		{
			return rect.X < Right && X < rect.Right && rect.Y < Bottom && Y < rect.Bottom;
		}

		/// <summary>Replaces this rectangle with its intersection with rect (empty when they don't meet).</summary>
		public void Intersect(NRectangle rect)
		{
			int left = System.Math.Max(X, rect.X);
			int top = System.Math.Max(Y, rect.Y);
			int right = System.Math.Min(Right, rect.Right);
			int bottom = System.Math.Min(Bottom, rect.Bottom);
			if (right >= left && bottom >= top)
				this = new NRectangle(left, top, right - left, bottom - top);
			else
				this = new NRectangle(0, 0, 0, 0);
		}
	}

	public partial struct NRectangleF
	{
		public bool Contains(NPointF point)
		{
			return point.X >= X && point.X < Right && point.Y >= Y && point.Y < Bottom;
		}
	}
}
