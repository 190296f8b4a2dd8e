/*
 * Paints a rectangle whose four corners are notched by one pixel, drawn as a twelve-point polygon
 * through the device's painter. Paint refills one point array, allocated in the constructor, on
 * every call.
 */
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	public class NOnePixelRoundedRect : N2DShape
	{
		public NOnePixelRoundedRect()
		{
			m_RoundedRectPoints = new NPointF[12];
		}
		
		public override void Paint(NGraphicsDevice device, NRectangleF rect)
		{
			if(device.StrokeStyle != null)
			{
				// With a stroke set, width and height shrink by one so the outline's right and
				// bottom edges are drawn inside rect.
				rect.Width -= 1;
				rect.Height -= 1;
			}

			// initial points
			float l = rect.X;			
            float t = rect.Y;
            float w = rect.Width;
            float h = rect.Height;
			float r = l + w;
			float b = t + h;

			float radius = 1;
		
			// Points run clockwise from the top-left, three per corner; for l=0, t=0 the top-left
			// corner is (0,1), (1,1), (1,0), a one-pixel step inward rather than a diagonal.
			m_RoundedRectPoints[0] = new NPointF(l, t + radius);
			m_RoundedRectPoints[1] = new NPointF(l + radius, t + radius);
			m_RoundedRectPoints[2] = new NPointF(l + radius, t);
			m_RoundedRectPoints[3] = new NPointF(r - radius, t);
			m_RoundedRectPoints[4] = new NPointF(r - radius, t + radius);
			m_RoundedRectPoints[5] = new NPointF(r, t + radius);
			m_RoundedRectPoints[6] = new NPointF(r, b - radius);
			m_RoundedRectPoints[7] = new NPointF(r - radius, b - radius);
			m_RoundedRectPoints[8] = new NPointF(r - radius, b);
			m_RoundedRectPoints[9] = new NPointF(l + radius, b);
			m_RoundedRectPoints[10] = new NPointF(l + radius, b - radius);
			m_RoundedRectPoints[11] = new NPointF(l, b - radius);

			device.Painter.PaintPolygon(m_RoundedRectPoints);
		}

		private NPointF[] m_RoundedRectPoints;
	}	
}
