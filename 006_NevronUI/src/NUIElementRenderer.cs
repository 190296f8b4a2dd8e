using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	/// <summary>
	/// Paints an element with the shape of its style, or as a plain rectangle when the style has no shape.
	/// </summary>
	public class NUIElementRenderer : NUIRendererBase
	{
		public NUIElementRenderer()
		{
		}

		protected override void PerformRender()
		{
			if (m_CurrElement == null || m_CurrStyle == null)
				return;

			// The renderer's device is brought up to date with the current style before its painter is
			// read.
			NUIRendererBase.UpdateDevice(m_Device, m_CurrStyle);

			var painter = m_Device.Painter;
			if (painter == null)
				return;

			// A style shape is painted into the shape bounds. Without a shape, the element bounds
			// are filled as a rectangle.
			IN2DShape shape = m_CurrStyle.Shape;
			if (shape != null)
			{
				shape.Paint(m_Device, new NRectangleF(m_CurrShapeBounds));
				return;
			}

			painter.PaintRectangle(new NRectangleF(m_CurrBounds));
		}
	}
}
