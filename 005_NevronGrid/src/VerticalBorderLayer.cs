using System.Collections;
using System.ComponentModel;
using System.Drawing;

using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	/// <summary>
	/// Vertical border style
	/// </summary>
	
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class VerticalBorderLayer : GridLayer
	{
		// Constructor
		public VerticalBorderLayer(GridControl grid):base(grid)
		{
			// Init grid style attribute
			m_GridStyleAttribute = GridStyleAttribute.VerticalBorderStyle;

			// Create a range style
			NRange oRange = new NRange(0, 0, 0, 0, true, true);
			// The gray default stroke draws the grid lines between columns.
			m_RangeToStyle.Add( new StyledRange(oRange, new NStrokeStyle(1, Color.Gray), false));			
		}

		#region Public methods
		public override void	Draw(GraphicsContext context)
		{
			// Loop trough the processed ranges and draw the borders
			StyledRange	 pProcessedRange;
			ArrayList    arrDerivedRects;	
			NStrokeStyle oStrokeStyle;
			NRectangle   oCurRectangle;
			float        fTop, fBottom, fX;

			GraphicsDevice device = context.Device;
			// Clears any fill, stroke and image filters left by earlier layers before strokes are
			// set per range.
			device.ClearStyles(StyleGroup.Fill |  StyleGroup.Stroke | StyleGroup.ImageFilter, false);
			
			// Loop trough all proccessed ranges and draw their styles
			for(int i = 0; i < m_ProcessedRangeToStyle.Count; i++)
			{
				// Get the current processed range and the derived rectangles
				pProcessedRange = (StyledRange)m_ProcessedRangeToStyle[i];
				oStrokeStyle	= (NStrokeStyle)pProcessedRange.Style;
						
				// if thickness == 0 we are done, and dont draw gridlines
				if(oStrokeStyle.Width.Value == 0)
					continue;

				arrDerivedRects	= pProcessedRange.m_DerivedRectangles;
					
				device.StrokeStyle  = oStrokeStyle;
				LinePainter painter = device.Painter;

				// Loop trough each derived rectangle
				for(int j = 0; j < arrDerivedRects.Count; j++)
				{
					// Get the coordinates and draw the line
					oCurRectangle = (NRectangle)arrDerivedRects[j];

					// Sinve this attribute is only vertical there is no need
					// to calculate the top and bottom from the derived retangles
					fTop    = m_Grid.GetYOriginForRow(oCurRectangle.Y);
					// The top and bottom rows come from the piece itself, so a vertical line never
					// crosses into rows that belong to another style.
					fBottom = m_Grid.GetYOriginForRow(oCurRectangle.Bottom);
					
					// Loop trough all columns of the derived rect and draw
					// lines at it's left and right origins
					for(int k = 0; k <= oCurRectangle.Width; k++)
					{
						// Uses k <= Width so that a piece N columns wide draws N+1 lines, covering
						// both its left and right edges; shared edges between neighbouring pieces
						// get drawn twice.
						fX = m_Grid.GetXOriginForColumn(oCurRectangle.X + k);
						painter.PaintLine(fX, fTop, fX, fBottom);
					}
				}
			}
		}
		#endregion

		#region Protected methods
		protected override bool ContainedMergeCellsAffectRange()	{ return true;}
		/// <summary>
		/// Vertical lines are cut out of merged blocks and not restored, so no vertical lines are
		/// drawn inside a merged cell.
		/// </summary>
		protected override bool MasterCellIgnoresStyle()			{ return true;}
		#endregion
	}
}
