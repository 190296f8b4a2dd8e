using System.Drawing;
using System.Collections;
using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	/// <summary>
	/// Special grid style adapter that draws horizontal lines that define borders of the cells.
	/// </summary>
	[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
	internal class HorizontalBorderPainter : GridLayer
	{
		public HorizontalBorderPainter(GridControl grid) : base(grid)
		{
			m_GridStyleAttribute = GridStyleAttribute.HorizontalBorderStyle;
			NRange range = new NRange(0, 0, 0, 0, true, true);
			m_RangeToStyle.Add(new StyledRange(range, new NStrokeStyle(1, Color.Gray), false));
		}

		#region Overrides

		/// <summary>
		/// Draws control borders.
		/// </summary>
		public override void Draw(GraphicsContext context)
		{
			//get the graphics
			GraphicsDevice device = context.Device;

			//deactivate all styles
			device.ActivateStyles(null, null, null);

			//guard
			LinePainter painter;

			//vars
			StyledRange tuple;
			ArrayList list;
			NStrokeStyle style;
			NRectangle rcRect;
			float fOriginY, fOriginX1, fOriginX2;

			//store ranges count
			int iRanges = m_ProcessedRangeToStyle.Count;

			//iterate thru all ranges
			for(int tupleIndex = 0; tupleIndex < iRanges; tupleIndex++)
			{
				//get tuple
				tuple = (StyledRange)this.m_ProcessedRangeToStyle[tupleIndex];

				//get the style
				style = (NStrokeStyle)tuple.Style;

				// Unlike the outer border painters, this tests the raw Width value without
				// converting its unit.
				if(style.Width.Value != 0)
				{
					//get derived rects
					list = tuple.m_DerivedRectangles;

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
							
						//calculate coordinates
						fOriginX1 = m_Grid.GetXOriginForColumn(rcRect.X);
						fOriginX2 = m_Grid.GetXOriginForColumn(rcRect.Right);

						//paint all the lines for this rectangle
						for(int j = 0; j <= rcRect.Height; j++)
						{
							fOriginY = m_Grid.GetYOriginForRow(rcRect.Y + j);

							//paint the line
							painter.PaintLine(fOriginX1, fOriginY, fOriginX2, fOriginY);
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
			return true;
		}
		#endregion
	}
}
