// Stand-in for the outside Nevron.GraphicsCore drawing device, painter and render surface used by Nevron.UI.
// The device is attached to a GDI+ Graphics; its painter fills with the device's fill style and outlines with
// its stroke style.
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.GraphicsCore
{
	public partial class NGraphicsDevice : INLengthConverterProvider
	{
		public NGraphicsDevice()
		{
			m_Painter = new NPainter(this);
		}

		public Graphics Graphics { get { return m_Graphics; } }
		public NFillStyle FillStyle { get; set; }
		public NStrokeStyle StrokeStyle { get; set; }
		public NStringFormatStyle StringFormatStyle { get; set; }
		public NPainter Painter { get { return m_Painter; } }
		public GraphicsPath ReusableGraphicsPath { get { return m_Path; } }
		public LengthConverter LengthConverter { get { return m_LengthConverter; } }

		public void Attach(Graphics graphics)
		{
			m_Graphics = graphics;
		}

		public void Detach()
		{
			m_Graphics = null;
		}

		Graphics m_Graphics;
		readonly NPainter m_Painter;
		readonly GraphicsPath m_Path = new GraphicsPath();
		readonly LengthConverter m_LengthConverter = new LengthConverter();
	}

	public partial class NGdiDevice : NGraphicsDevice
	{
	}

	public partial class NAbstractGdiRenderSurface
	{
		public NGraphicsDevice Device { get { return m_Device; } }

		readonly NGdiDevice m_Device = new NGdiDevice();
	}

	public partial class NPainter
	{
		public NPainter(NGraphicsDevice device)
		{
			m_Device = device;
		}

		public void PaintRectangle(NRectangleF rect)
		{
			using (GraphicsPath path = new GraphicsPath())
			{
				path.AddRectangle(rect.ToRectangleF());
				PaintPath(path);
			}
		}

		public void PaintPolygon(NPointF[] points)
		{
			PointF[] pts = new PointF[points.Length];
			for (int i = 0; i < points.Length; i++)
				pts[i] = new PointF(points[i].X, points[i].Y);
			using (GraphicsPath path = new GraphicsPath())
			{
				path.AddPolygon(pts);
				PaintPath(path);
			}
		}

		public void PaintLine(NPointF p1, NPointF p2)
		{
			Graphics g = m_Device.Graphics;
			if (g == null || m_Device.StrokeStyle == null)
				return;
			using (Pen pen = m_Device.StrokeStyle.CreatePen())
				g.DrawLine(pen, p1.X, p1.Y, p2.X, p2.Y);
		}

		public void PaintPath(GraphicsPath path)
		{
			Graphics g = m_Device.Graphics;
			if (g == null)
				return;
			if (m_Device.FillStyle != null)
			{
				using (Brush brush = m_Device.FillStyle.CreateBrush(path.GetBounds()))
					g.FillPath(brush, path);
			}
			if (m_Device.StrokeStyle != null)
			{
				using (Pen pen = m_Device.StrokeStyle.CreatePen())
					g.DrawPath(pen, path);
			}
		}

		readonly NGraphicsDevice m_Device;
	}
}
