// Stand-in for the outside Nevron.Chart print view: draws a chart document into a rectangle of a Graphics.
using System;
using System.Drawing;
using Nevron.GraphicsCore;

namespace Nevron.Chart.View
{
	public partial class NChartPrintView : IDisposable
	{
		readonly NChartDocument m_Document;
		readonly Graphics m_Graphics;

		public NChartPrintView(NChartDocument document, Graphics graphics)
		{
			m_Document = document;
			m_Graphics = graphics;
		}

		public void Print(NRectangleF bounds)
		{
			m_Document.Paint(m_Graphics, new RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height));
		}

		/// <summary>The Graphics belongs to the caller; the view holds nothing else.</summary>
		public void Dispose()
		{
		}
	}
}
