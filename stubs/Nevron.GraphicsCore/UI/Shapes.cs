// Stand-in for the outside Nevron.GraphicsCore.Shapes types used by Nevron.UI: a shape paints itself into a
// rectangle through the device's painter (fill and stroke come from the device).
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.GraphicsCore.Shapes
{
	public interface IN2DShape
	{
		void Paint(NGraphicsDevice device, NRectangleF rect);
	}

	public abstract partial class N2DShape : IN2DShape
	{
		public virtual void Paint(NGraphicsDevice device, NRectangleF rect)
		{
			using (GraphicsPath path = CreatePath(rect))
			{
				if (path != null)
					device.Painter.PaintPath(path);
			}
		}

		/// <summary>The outline of the shape in the rectangle; null paints nothing.</summary>
		protected virtual GraphicsPath CreatePath(NRectangleF r)
		{
			return null;
		}

		/// <summary>A closed polygon from points given as fractions (x, y pairs) of the rectangle.</summary>
		protected static GraphicsPath Polygon(NRectangleF r, params float[] xy)
		{
			PointF[] pts = new PointF[xy.Length / 2];
			for (int i = 0; i < pts.Length; i++)
				pts[i] = new PointF(r.X + xy[2 * i] * r.Width, r.Y + xy[2 * i + 1] * r.Height);
			GraphicsPath path = new GraphicsPath();
			path.AddPolygon(pts);
			return path;
		}
	}

	public partial class NRectangleShape : N2DShape
	{
		public override void Paint(NGraphicsDevice device, NRectangleF rect)
		{
			device.Painter.PaintRectangle(rect);
		}
	}

	public partial class NEllipseShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			GraphicsPath path = new GraphicsPath();
			path.AddEllipse(r.ToRectangleF());
			return path;
		}
	}

	public partial class NPieShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			GraphicsPath path = new GraphicsPath();
			path.AddPie(r.X, r.Y, Math.Max(r.Width, 1), Math.Max(r.Height, 1), 0, 270);
			return path;
		}
	}

	public partial class NSmoothEdgeRectShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			float d = Math.Max(1, Math.Min(r.Width, r.Height) / 4);
			GraphicsPath path = new GraphicsPath();
			path.AddArc(r.X, r.Y, d, d, 180, 90);
			path.AddArc(r.Right - d, r.Y, d, d, 270, 90);
			path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90);
			path.AddArc(r.X, r.Bottom - d, d, d, 90, 90);
			path.CloseFigure();
			return path;
		}
	}

	public partial class NCutEdgeRectShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			return Polygon(r, 0.2f, 0, 0.8f, 0, 1, 0.2f, 1, 0.8f, 0.8f, 1, 0.2f, 1, 0, 0.8f, 0, 0.2f);
		}
	}

	public partial class NCutEdgeBarShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			return Polygon(r, 0.2f, 0, 1, 0, 0.8f, 1, 0, 1);
		}
	}

	public partial class NPentagramShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			float[] xy = new float[20];
			for (int i = 0; i < 10; i++)
			{
				double a = -Math.PI / 2 + i * Math.PI / 5;
				double k = (i % 2 == 0) ? 0.5 : 0.2;
				xy[2 * i] = (float)(0.5 + k * Math.Cos(a));
				xy[2 * i + 1] = (float)(0.5 + k * Math.Sin(a));
			}
			return Polygon(r, xy);
		}
	}

	public partial class NArrowShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			return Polygon(r, 0, 0.3f, 0.6f, 0.3f, 0.6f, 0, 1, 0.5f, 0.6f, 1, 0.6f, 0.7f, 0, 0.7f);
		}
	}

	public partial class NCrossShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			return Polygon(r, 0.35f, 0, 0.65f, 0, 0.65f, 0.35f, 1, 0.35f, 1, 0.65f, 0.65f, 0.65f,
				0.65f, 1, 0.35f, 1, 0.35f, 0.65f, 0, 0.65f, 0, 0.35f, 0.35f, 0.35f);
		}
	}

	public partial class NDiagonalCrossShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			return Polygon(r, 0.2f, 0, 0.5f, 0.3f, 0.8f, 0, 1, 0.2f, 0.7f, 0.5f, 1, 0.8f,
				0.8f, 1, 0.5f, 0.7f, 0.2f, 1, 0, 0.8f, 0.3f, 0.5f, 0, 0.2f);
		}
	}

	public partial class NDiamondShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			return Polygon(r, 0.5f, 0, 1, 0.5f, 0.5f, 1, 0, 0.5f);
		}
	}

	public partial class NIntersectedTriangleShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			GraphicsPath path = Polygon(r, 0.5f, 0, 1, 0.75f, 0, 0.75f);
			path.AddPath(Polygon(r, 0, 0.25f, 1, 0.25f, 0.5f, 1), false);
			return path;
		}
	}

	public partial class NInvertedTriangleShape : N2DShape
	{
		protected override GraphicsPath CreatePath(NRectangleF r)
		{
			return Polygon(r, 0, 0, 1, 0, 0.5f, 1);
		}
	}
}
