using System.Drawing;
using System.Collections;
using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	/// <summary>
	/// Special grid style adapter that draws the right vertical line that defines the border of the
	/// grid control.
	/// </summary>
	[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
	internal class OuterRightBorderPainter : GridLayer
	{
		public OuterRightBorderPainter(GridControl grid) : base(grid)
		{
			m_GridStyleAttribute = Nevron.Grid.GridStyleAttribute.OuterRightBorderStyle;
			// Both dimensions are unbounded, so by default the style applies to the whole grid.
			NRange range = new NRange(0, 0, 0, 0, true, true);
			m_RangeToStyle.Add(new StyledRange(range, new NStrokeStyle(1, Color.Black), false));
		}

		#region Overrides

		/// <summary>
		/// Draws control borders.
		/// </summary>
		public override void Draw(GraphicsContext context)
		{
			//local variables
			StyledRange tuple;
			ArrayList list;
			NStrokeStyle style;
			NRectangle rcRect;
			float fOriginY, fOriginX1, fOriginX2, fWidth, fLength;

			LengthConverter lengthConverter = context.LengthConverter;

			//get the graphics object
			GraphicsDevice device = context.Device;

			//deactivate all styles except for the pen
			device.ClearStyles(StyleGroup.Pen, false);

			//guard
			LinePainter painter;

			//store array lengths for optimization
			int iRanges = this.m_ProcessedRangeToStyle.Count;
			// Lines are clipped at the current column count of the grid, so an infinite range ends
			// at the last real column.
			float fCurrentWidth = m_Grid.ColumnCount;

			//iterate thru all ranges
			for(int tupleIndex = 0; tupleIndex < iRanges; tupleIndex++)
			{
				//get tuple
				tuple = (StyledRange)m_ProcessedRangeToStyle[tupleIndex];

				//get the style
				style = (NStrokeStyle)tuple.Style;

				//get the scaled length of the description
				fLength = lengthConverter.ConvertNLengthToLength(style.Width);

				//if the length of the line is greater than zero then draw otherwise
				//we have nothing to do
				if(fLength != 0)
				{
					//get derived rects
					list = tuple.m_DerivedRectangles;

					// Right is one past the last column, so it matches the right edge of the
					// derived rectangles.
					fWidth = tuple.m_OriginalRectangle.Right;

					if(fCurrentWidth < fWidth)
						fWidth = fCurrentWidth;

					//active the new style
					device.StrokeStyle = style;

					//get the painter object
					painter = device.Painter;

					//get number of rectangles
					int iRectangles = list.Count;

					//iterate thru all derived rectangles
					for(int i = 0; i < iRectangles; i++)
					{
						//get derived rectangle
						rcRect = (NRectangle)list[i];
						
						// Only derived pieces that reach the right edge of the clipped range get a
						// line; any pieces inside it are skipped.
						if(fWidth == rcRect.Right)
						{
							//calculate coordinates
							fOriginX1 = m_Grid.GetXOriginForColumn(rcRect.Right);
							fOriginY = m_Grid.GetYOriginForRow(rcRect.Y);
							// The variable holds a Y value, the bottom row's origin, even though
							// its name suggests an X; it is passed as the end Y of the vertical
							// line.
							fOriginX2 = m_Grid.GetYOriginForRow(rcRect.Bottom);

							//paint the line
							painter.PaintLine(fOriginX1, fOriginY,  fOriginX1, fOriginX2);
						}
					}
				}
			}
		}

		/// <summary>
		/// Gets a value indicating whether a merge cell that is contained in a range to be styled
		/// should be affected by the style or not. This method must be overriden in derived classes.
		/// </summary>
		/// <returns>True if merged cells affect a range to be styled, false otherwise.</returns>
		protected override bool ContainedMergeCellsAffectRange()
		{
			return true;
		}

		/// <summary>
		/// Gets a value indicating whether a style overrides the master cell of a merge cells range.
		/// This method must be overriden in derived classes.
		/// </summary>
		/// <returns>True if the style overrides the merged cell master cell, false otherwise.</returns>
		protected override bool MasterCellIgnoresStyle()
		{
			return false;
		}
		#endregion
	}
}
