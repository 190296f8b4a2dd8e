/*
 * Paints or builds the outline of a rectangle whose four corners are cut diagonally by two units.
 * The result is an eight-point polygon, and every call recomputes it into the same point buffer.
 */
using System.Drawing.Design;
using System.Drawing.Drawing2D;

using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.Dom;

 namespace Nevron.UI
{
	#region NTwoPixelRoundedRect
	public class NTwoPixelRoundedRect : NUIShape
	{
		#region Constructors
		public NTwoPixelRoundedRect()
		{
			m_Points = new NPointF[8];
		}
		#endregion

		#region Overrides

		public override GraphicsPath GetPath(NRectangleF rect)
		{
			this.UpdatePoints(rect, 0.0f);
			GraphicsPath path = new GraphicsPath();
			path.AddLines(NPointFList.ToPointFArray(m_Points));
			return path;
		}
		public override void Paint(NGraphicsDevice device, NRectangleF rect)
		{
			// With a stroke, the width and height shrink by one, so the right and bottom edges
			// land one unit further in.
			float size = device.StrokeStyle != null? 1.0f : 0.0f;
			this.UpdatePoints(rect, size);
			device.Painter.PaintPolygon(m_Points);
		}		
		#endregion

		#region Implementation
		internal void UpdatePoints(NRectangleF rect, float lineWidth)
		{
			if (lineWidth > 0.0f)
			{
				rect.Width = rect.Width - 1.0f;
				rect.Height = rect.Height - 1.0f;
			}

			float x = rect.X, y = rect.Y, width = rect.Width, height = rect.Height;		
			float right = x + width, bottom = y + height;

			// Example with a stroked 10 by 6 rect at the origin: it becomes 9 by 5, giving the
			// points (0,2), (2,0), (7,0), (9,2), (9,3), (7,5), (2,5) and (0,3).
			float roundness = 2;
		
			m_Points[0]	= new NPointF(x, y + roundness);
			m_Points[1]	= new NPointF(x + roundness, y);
			
			m_Points[2]	= new NPointF(right - roundness, y);
			m_Points[3]	= new NPointF(right, y + roundness);
			
			m_Points[4]	= new NPointF(right, bottom - roundness);
			m_Points[5]	= new NPointF(right - roundness, bottom);
			
			m_Points[6]	= new NPointF(x + roundness, bottom);
			m_Points[7]	= new NPointF(x, bottom - roundness);
		}
		#endregion

		#region Fields
		private NPointF[] m_Points;
		#endregion
	}
	#endregion
}
