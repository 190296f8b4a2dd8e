using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;

using Nevron.GraphicsCore;



namespace Nevron.Grid
{
	/// <summary>
	/// Outer bottom layered grid border style.
	/// </summary>

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class BottomBorderLayer : GridLayer
	{
		// Constructor
		public BottomBorderLayer(GridControl grid):base(grid)
		{
			// Init grid style attribute
			m_GridStyleAttribute = GridStyleAttribute.OuterBottomBorderStyle;

			// Create a range style
			NRange oRange = new NRange(0, 0, 0, 0, true, true);
			// The default stroke range is built with NRange flags, so its size comes from NRange
			// and not from fixed cell counts.
			m_RangeToStyle.Add( new StyledRange(oRange, new NStrokeStyle(1, Color.Black), false));
		}
		// Public methods
		public override void Draw(GraphicsContext context)
		{
			// Loop trough the processed ranges and draw the borders
			StyledRange pProcessedRange;
			ArrayList arrDerivedRects;
			NStrokeStyle oStrokeStyle;
			NRectangle oCurRectangle;
			float fLeft, fRight, fY;
			float borderWidth;

			// Stroke widths are logical lengths and are converted to device units before the zero
			// check.
			LengthConverter lContext = context.LengthConverter;
			GraphicsDevice device = context.Device;

			// Clear device styles
			device.ActivateStyles((NFillStyle)null, (NStrokeStyle)null, (NImageFiltersStyle)null);
			
			// Loop trough all processed styles
			for(int i = 0; i < m_ProcessedRangeToStyle.Count; i++)
			{
				// Get the current processed range and the derivbed rectangles and the attributes of the style
				pProcessedRange	= (StyledRange)m_ProcessedRangeToStyle[i];
				oStrokeStyle	= (NStrokeStyle)pProcessedRange.Style;
				borderWidth		= lContext.ConvertNLengthToLength(oStrokeStyle.Width);
				
				// Skip styles that have 0 thickness
				if(borderWidth == 0)
					continue;
				
				// Get all derived rectangles
				arrDerivedRects = pProcessedRange.m_DerivedRectangles;
				// Only pieces whose bottom edge matches the clamped original bottom get a line, so
				// inner splits of a range draw no outer bottom border.
				float fOriginalRectaglesBotton = pProcessedRange.m_OriginalRectangle.Bottom;
					
				device.StrokeStyle = oStrokeStyle;
				LinePainter painter = device.Painter;

				// Loop trough each derived rectangle
				for(int j = 0; j < arrDerivedRects.Count; j++)
				{
					// Get the current rectangle
					oCurRectangle = (NRectangle)arrDerivedRects[j];

					// If the bottom of the rectangle
					// is the same as the original one we 
					// can draw this attribute
					if( fOriginalRectaglesBotton == oCurRectangle.Bottom )
					{
						// Get the coordinates and draw the line
						fLeft  = m_Grid.GetXOriginForColumn(oCurRectangle.X);
						// The right edge is the X origin of the column past the piece, so the line
						// spans the full width of its last column.
						fRight = m_Grid.GetXOriginForColumn(oCurRectangle.Right);
						
						fY     = m_Grid.GetYOriginForRow(oCurRectangle.Bottom);

						painter.PaintLine(fLeft, fY, fRight, fY);
					}
				}
			} // for each processed styles
		}

		// Protected methods
		protected override bool ContainedMergeCellsAffectRange()	{ return true;}
		/// <summary>
		/// Merged blocks keep the bottom border style of their master cell.
		/// </summary>
		protected override bool MasterCellIgnoresStyle()			{ return false;}
	}
}
