/*
 * Outlines a rectangle with rounded corners as one closed GraphicsPath, traced clockwise from the
 * top-left arc, then passes it to the device's painter.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	#region NRoundedRectShape
	public class NRoundedRectShape : N2DShape
	{
		#region Constructors

		public NRoundedRectShape()
		{
			m_iRoundingRadius = 4;
		}

		#endregion

		#region Overrides

		public override void Paint(NGraphicsDevice device, NRectangleF rect)
		{
			// The path belongs to the device rather than this shape, so it is cleared before new
			// figures are added.
			GraphicsPath path = device.ReusableGraphicsPath;
			path.Reset();

			// Calculate the path parameters
			float fLeft   = rect.X;
			float fTop    = rect.Y;
			// One is subtracted so the right and bottom edges land on the last pixel inside rect:
			// X 0, Width 20 give fRight 19.
			float fWidth  = rect.Width - 1;
			float fHeight = rect.Height - 1;

			float fRight  = fLeft + fWidth;
			float fBottom = fTop + fHeight;

			// Determine the radius of the arcs
			float fRadius  = System.Math.Min(m_iRoundingRadius, (float)System.Math.Round(fWidth / 2));
			float fDiameter = 2 * fRadius;

			RectangleF rectArc;

			// Top Left Arc
			rectArc = new RectangleF(fLeft, fTop, fDiameter, fDiameter);
			path.AddArc(rectArc, 180, 90);

			//Top Line
			path.AddLine(fLeft + fRadius, fTop, fRight - fRadius, fTop);

			//Top Right Arc
			rectArc = new RectangleF(fRight-fDiameter, fTop, fDiameter, fDiameter);
			path.AddArc(rectArc, -90, 90);

			//Right Line
			path.AddLine(fRight, fTop + fRadius, fRight, fBottom - fRadius);

			//Bottom Right Arc
			rectArc = new RectangleF(fRight-fDiameter, fBottom -fDiameter, fDiameter, fDiameter);
			path.AddArc(rectArc, 0, 90);

			//Bottom Line
			path.AddLine(fRight- fRadius, fBottom , fLeft + fRadius, fBottom);

			//Bottom Left Arc
			rectArc = new RectangleF(fLeft, fBottom - fDiameter, fDiameter, fDiameter);
			path.AddArc(rectArc, 90, 90);

			//Left Line
			path.AddLine(fLeft, fBottom - fRadius, fLeft, fTop + fRadius);

			path.CloseAllFigures();

			device.Painter.PaintPath(path);
		}

		#endregion

		#region Fields

		internal int	m_iRoundingRadius;

		#endregion
	}
	#endregion
}
