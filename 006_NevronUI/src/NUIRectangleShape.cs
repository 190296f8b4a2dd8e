using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	/// <summary>
	/// Extension of the NRectangleShape that allows fine-grained edge stroking
	/// </summary>
	public class NUIRectangleShape : NRectangleShape
	{
		#region Fields

		/// <summary>
		/// Which edges Paint strokes; only All uses the base shape.
		/// </summary>
		public Edges m_Edges;

		#endregion

		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NUIRectangleShape()
			: base()
		{
			m_Edges = Edges.All;
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Paints the element
		/// </summary>
		public override void Paint(NGraphicsDevice device, NRectangleF rect)
		{
			// get the input stroke style
			NStrokeStyle strokeStyle = device.StrokeStyle;
			
			float size = 0;
			float decrement = 0;

			if(strokeStyle != null)
			{
				NLength width = strokeStyle.Width;
				size = ((INLengthConverterProvider)device).LengthConverter.ConvertNLengthToPixels(width);
				// A 1-pixel stroke pulls the right and bottom edges in by 1 so they stay inside
				// the rectangle.
				decrement = (size == 1) ? 1 : 0;
			}

			// do not perform any decrement if fine grained edge drawing will not happen
			if(m_Edges == Edges.All || strokeStyle == null)
			{
				// decrement
				rect.Width = rect.Width - decrement;
				rect.Height = rect.Height - decrement;
				//call primitive
				base.Paint(device, rect);
				return;
			}
			
			// draw fill
			device.StrokeStyle = null;
			// The fill is painted with no stroke, then only the chosen edges are stroked.
			device.Painter.PaintRectangle(rect);

			// draw stroke
			device.StrokeStyle = strokeStyle;

			NPainter painter = device.Painter;

			float left = rect.X;
			float top = rect.Y;
			float bottom = rect.Bottom;
			float right = rect.Right;

			NPointF p1, p2;

			if((m_Edges & Edges.Left) == Edges.Left)
			{
				p1 = new NPointF(left, top);
				p2 = new NPointF(left, bottom - decrement);

				painter.PaintLine(p1, p2);
			}
			if((m_Edges & Edges.Top) == Edges.Top)
			{
				p1 = new NPointF(left, top);
				p2 = new NPointF(right - decrement, top);

				painter.PaintLine(p1, p2);
			}
			if((m_Edges & Edges.Right) == Edges.Right)
			{
				p1 = new NPointF(right - decrement, top);
				p2 = new NPointF(right - decrement, bottom - decrement);

				painter.PaintLine(p1, p2);
			}
			if((m_Edges & Edges.Bottom) == Edges.Bottom)
			{
				p1 = new NPointF(left, bottom - decrement);
				p2 = new NPointF(right - decrement, bottom - decrement);

				painter.PaintLine(p1, p2);
			}			
		}
		#endregion
	}
}
