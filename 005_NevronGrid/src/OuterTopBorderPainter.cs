using System.Drawing;
using System.Collections;
using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	/// <summary>
	/// Special grid style adapter that draws top horizontal line that defines the borders of the 
	/// grid control.
	/// </summary>
	[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
	internal class OuterTopBorderPainter : GridLayer
	{
		public OuterTopBorderPainter(GridControl grid) : base(grid)
		{
			m_GridStyleAttribute = GridStyleAttribute.OuterTopBorderStyle;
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
			float fOriginY, fOriginX1, fOriginX2, fHeight, fLength;

			LengthConverter lengthConverter = context.LengthConverter;

			//get the graphics object
			GraphicsDevice device = context.Device;

			//deactivate all styles except for the pen
			device.ClearStyles(StyleGroup.Pen, false);

			//guard
			LinePainter painter;

			//store array lengths for optimization
			int iRanges = this.m_ProcessedRangeToStyle.Count;

			//iterate thru all ranges
			for(int tupleIndex = 0; tupleIndex < iRanges; tupleIndex++)
			{
				//get tuple
				tuple = (StyledRange)m_ProcessedRangeToStyle[tupleIndex];

				//get the style
				style = (NStrokeStyle)tuple.Style;

				//get the scaled length of the border
				fLength = lengthConverter.ConvertNLengthToLength(style.Width);

				//if the length of the line is greater than zero then draw, otherwise
				//we have nothinh to do
				if(fLength != 0)
				{
					//get derived rects
					list = tuple.m_DerivedRectangles;

					// fHeight holds the top row index of the original range, not a height in
					// drawing units.
					fHeight = tuple.m_OriginalRectangle.Y;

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

						//only rectangles at the top of the original range get the border
						if(fHeight == rcRect.Y)
						{
							//calculate coordinates
							fOriginY = m_Grid.GetYOriginForRow(rcRect.Y);
							fOriginX1 = m_Grid.GetXOriginForColumn(rcRect.X);
							fOriginX2 = m_Grid.GetXOriginForColumn(rcRect.Right);

							//paint the line
							painter.PaintLine(fOriginX1, fOriginY,  fOriginX2, fOriginY);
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
