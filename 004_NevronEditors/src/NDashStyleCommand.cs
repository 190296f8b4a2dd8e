using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// A small utility class used by NDashStyleComboBox that holds information
	/// about a single LinePattern.
	/// </summary>
	public class NDashStyleCommand : NCommand
	{
		# region Constructors
		/// <summary>
		/// Initializes a new instance of the NDashStyleCommand class given its size, line color,
		/// line pattern and line width.
		/// </summary>
		/// <param name="size">Size of the command command.</param>
		/// <param name="lineColor">Color of the line pattern.</param>
		/// <param name="linePattern">Line pattern.</param>
		public NDashStyleCommand(Size size, Color lineColor, ushort linePattern, int lineWidth)
		{
			// Initialize members
			m_Size			= size;
			m_LineColor		= lineColor;
			m_LinePattern	= linePattern;
			m_LineWidth		= lineWidth;

			OwnPaint		= true;
			// Own paint and measure let the menu size and draw this item itself; the measure
			// handler reports the fixed Size.
			OwnMeasure		= true;

			// Register for the measure event
			Measure += new MeasureCommandEventHandler(OnMeasureCommandEventHandler);
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets the linepatten this NDashStyleCommand represents.
		/// </summary>
		public LinePattern LinePattern
		{
			get{return (LinePattern)m_LinePattern;}
		}
		/// <summary>
		/// Gets and sets the size of this command.
		/// </summary>
		public Size Size
		{
			get {return m_Size;}
			set {m_Size = value;}
		}
		#endregion
		
		#region Overrides
		protected override void OnPaint(Graphics g)
		{
			// First draw the standard command stuff
			base.OnPaint (g);
			
			NMenuRenderer renderer = (NMenuRenderer)base.Renderer;
			// Draw the command
            renderer.DrawCommand(this, g);

            //Convert the bounds to be drawn w.r.t. to the left column width of the renderer
              Rectangle bounds = VisualState.Bounds;
            // Shrinks each side by the left column width and then shifts right by half of it. The
            // swatch therefore starts one column in from the left and ends at the right edge.
            bounds.Inflate(-renderer.LeftColumnWidth, 0);
            bounds.Offset(renderer.LeftColumnWidth / 2, 0);

			// Complete the drawing
            PaintAttributes(g, bounds);
        }
        protected void OnMeasureCommandEventHandler(object sender, MeasureCommandEventArgs e)
        {
            e.Size = m_Size;
        }
		#endregion

		#region Implementation
		internal void PaintAttributes(Graphics g, RectangleF bounds)
		{
			// Centers a band of m_LineWidth pixels vertically. Top 0, bottom 20 and width 2 give
			// the band 9 to 11.
			float startAt = (bounds.Top + bounds.Bottom - m_LineWidth) / 2;
			float endAt = startAt + m_LineWidth;

			Pen p = new Pen(m_LineColor,1);
			float x = bounds.Left;
			int index = 0;
			bool doesFit;
			// Draws one vertical line per pixel whose bit is set in the 16-bit pattern, repeating
			// every 16 pixels from the left edge.
			for (; x < bounds.Right; x += 1, index++)
			{
				index %= 16;
				doesFit = ((1 << index) & m_LinePattern) != 0;
				if (doesFit)
				{
					g.DrawLine(p, x, startAt, x, endAt);
				}
			}
			p.Dispose();
		}
		#endregion

		# region Data
		protected Color		m_LineColor;
		protected ushort	m_LinePattern;
		protected int           m_LineWidth;
		protected Size		m_Size;
		#endregion
	}
}
