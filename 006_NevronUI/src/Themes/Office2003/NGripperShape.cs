/*
 * Paints a gripper outline as an eight-point polygon fitted to the given rectangle; the
 * orientation chosen at construction picks the shape. Paint recalculates the points on every call
 * and passes them to the device painter, so the one array is reused.
 */
using System.Drawing.Drawing2D;
using System.Security.Permissions;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI.Themes.Office2003
{
	internal class NGripperShape : N2DShape
	{
		#region Constructors
		internal NGripperShape(Orientation orientation)
		{
			this.m_Orientation = orientation;
			this.m_Poly = new NPointF[8];
		}
		#endregion

		#region Overriden Methods
		public override void Paint(NGraphicsDevice device, NRectangleF rect)
		{			
			this.CalculatePoly(rect);
			device.Painter.PaintPolygon(this.m_Poly);
		}
		#endregion

		#region Internal Methods
		internal void CalculatePoly(NRectangleF rect)
		{
			float X = rect.X;
			float Y = rect.Y;
			float width = rect.Width;
			float height = rect.Height;

			float right = X + width;
			float bottom = Y + height;

			// StanSize is the 2-unit inset. For example, horizontal in (0,0,20,10) gives (0,0),
			// (18,0), (20,2), (20,7), (17,10), (0,10), (2,7), (2,2). This bevels the right corners
			// and indents the left edge by 2.
			float StanSize = 2;
			switch(m_Orientation)
			{
				case Orientation.Horizontal:
				{
					this.m_Poly[0] = new NPointF(X,							Y);
					this.m_Poly[1] = new NPointF(right - StanSize,			Y);
					this.m_Poly[2] = new NPointF(right,						Y + StanSize);
					this.m_Poly[3] = new NPointF(right,						bottom - StanSize - 1);
					this.m_Poly[4] = new NPointF(right - StanSize - 1,		bottom);
					this.m_Poly[5] = new NPointF(X,							bottom);
					this.m_Poly[6] = new NPointF(X + StanSize, 				bottom - StanSize - 1);
					this.m_Poly[7] = new NPointF(X + StanSize, 				Y + StanSize);
					break;
				}
				// Vertical indents the top edge by StanSize between its two corners and bevels
				// both bottom corners.
				case Orientation.Vertical:
				{
					this.m_Poly[0] = new NPointF(X,							Y);
					this.m_Poly[1] = new NPointF(X + StanSize,				Y + StanSize);
					this.m_Poly[2] = new NPointF(right - StanSize - 1,		Y + StanSize);
					this.m_Poly[3] = new NPointF(right,						Y);
					this.m_Poly[4] = new NPointF(right,						bottom - StanSize - 1);
					this.m_Poly[5] = new NPointF(right - StanSize - 2,		bottom);
					this.m_Poly[6] = new NPointF(X + StanSize,				bottom);
					this.m_Poly[7] = new NPointF(X,							bottom - StanSize - 1);
					break;
				}
			}
		}
		#endregion

		#region Fields
			private NPointF[]		m_Poly;
			internal Orientation	m_Orientation;
		#endregion
	}
}
