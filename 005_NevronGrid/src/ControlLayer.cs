using System.Collections;
using System.ComponentModel;

using Nevron.GraphicsCore;


namespace Nevron.Grid
{
	/// <summary>
	/// Layered grid style that draws the cell controls
	/// </summary>

	
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class ControlLayer : GridLayer, INHtmlMapElement
	{
		#region  Construction 
		/// <summary>
		/// The default range uses a text control, so every cell draws as a string until other
		/// controls are added.
		/// </summary>
		public ControlLayer(GridControl grid):base(grid)
		{
			// Init the style attribute that this style is applied to
			m_GridStyleAttribute = GridStyleAttribute.Control;

			// Enable the firing of beginning draw events for sub elements
			// that we can pass code control for the precalculation of
			// coordinates or other thrings
			ControlsEnabled = true;

			// Create the initial range style and give it a text control as an initial custom one
			NRange oRange = new NRange(0, 0, 0, 0, true, true);
			m_RangeToStyle.Add( new StyledRange(oRange, new NCellTextControl(), false));
		}
		#endregion

		#region Public methods
		public void FireBeforeMeasureGrid(GraphicsContext context)
		{
			// Only the measure events depend on ControlsEnabled; the render and scale events
			// always fire.
			if(!ControlsEnabled)
				return;

			for(int i = 0; i < m_RangeToStyle.Count; i++)
			{
				StyledRange curRange = (StyledRange)m_RangeToStyle[i];
				((INCellControl)curRange.Style).BeforeMeasureGrid(context);
			}
		}
		public void FireAfterMeasureGrid(GraphicsContext context)
		{
			if(!ControlsEnabled)
				return;

			for(int i = 0; i < m_RangeToStyle.Count; i++)
			{
				StyledRange curRange = (StyledRange)m_RangeToStyle[i];
				((INCellControl)curRange.Style).AfterMeasureGrid(context);
			}
		}
		/// <summary>
		/// Fires on all user ranges, including ranges outside the current region, so a control can
		/// prepare once per render.
		/// </summary>
		public void FireBeforeRenderGrid(GraphicsContext context)
		{
			for(int i = 0; i < m_RangeToStyle.Count; i++)
			{
				StyledRange curRange = (StyledRange)m_RangeToStyle[i];
				((INCellControl)curRange.Style).BeforeRenderGrid(context);
			}
		}
		public void FireAfterRenderGrid(GraphicsContext context)
		{
			for(int i = 0; i < m_RangeToStyle.Count; i++)
			{
				StyledRange curRange = (StyledRange)m_RangeToStyle[i];
				((INCellControl)curRange.Style).AfterRenderGrid(context);
			}
		}
		public void FireScale(float fScaleX, float fScaleY)
		{
			for(int i = 0; i < m_RangeToStyle.Count; i++)
			{
				StyledRange curRange = (StyledRange)m_RangeToStyle[i];
				((INCellControl)curRange.Style).Scale(fScaleX, fScaleY);
			}
		}
		/// <summary>
		/// Every control gets its before-render call before any cell is drawn, and its after-render
		/// call after all cells are done.
		/// </summary>
		public override void Draw(GraphicsContext context)
		{
			// Fire the beginning draw 
			// procedure for all attached controls
			FireBeforeRenderGrid(context);
			
			// Loop trough the processed ranges and draw the borders
			StyledRange	 pProcessedRange;
			ArrayList    arrDerivedRects;	
			INCellControl oControl;
			NRectangleF   CurRect;
					
			// Logic bellow is effective in cases when the underlying control cotains custom draw parts
			// and it binds it's logic to the current cell. For this reason we should draw the
			// control for each derived rectangls, not just the original one
			int resultCount = m_ProcessedRangeToStyle.Count;
			for(int i = 0; i < resultCount; i++)
			{
				pProcessedRange	= (StyledRange)m_ProcessedRangeToStyle[i];
				arrDerivedRects	= pProcessedRange.m_DerivedRectangles;
				oControl	    = (INCellControl)pProcessedRange.Style;

				object cellValue;
				NRectangle ingrid;
				INGridData gridData = m_Grid.m_Data;

				int derivedRectLength = arrDerivedRects.Count;
				for(int j = 0; j < derivedRectLength; j++)
				{
					// Get the cell that is about to be drawn
					ingrid = (NRectangle)arrDerivedRects[j];
					
					// Fire draw request for text
					if( pProcessedRange.MasterCell )
					{
						// A merged block draws only the value stored at its top-left cell, across
						// the bounds of the whole block.
						CurRect = m_Grid.GetRectFromRegion(ingrid);
						cellValue = gridData.GetValueAt(ingrid.Y, ingrid.X);
						if(cellValue != null)
							oControl.Draw(context, CurRect, cellValue);
					}
					else
					{
						int rightInGrid = ingrid.Right;
						int bottomInGrid = ingrid.Bottom;
						// Plain pieces draw each cell on its own; null values are skipped and get
						// no control call.
						for(int x = ingrid.X; x < rightInGrid; ++x)
							for(int y = ingrid.Y; y < bottomInGrid; ++y)
							{
								cellValue = gridData.GetValueAt(y, x);
								if(cellValue != null)
								{
									CurRect = m_Grid.GetRectForCell(new NPoint(x, y));
									oControl.Draw(context, CurRect, cellValue);
								}
							}
					}
				}
			}

			// Fire the ending draw 
			// procedure for all attached controls
			FireAfterRenderGrid(context);
		}

		#region Protected methods
		// Protected methods
		protected override bool ContainedMergeCellsAffectRange()	{ return true;}
		protected override bool MasterCellIgnoresStyle()			{ return false;}
		#endregion
		#endregion

		#region INHtmlMapElement Members
		/// <summary>
		/// Walks the cells the same way as Draw, so the image map areas match the drawn cells.
		/// </summary>
		public void WriteToHtmlMap(INHtmlMapWriter htmlMapWriter)
		{
			// Loop trough the processed ranges and write the controls
			StyledRange	 processedRange;
			ArrayList    derivedRectangles;	
			INCellControl controll;
					
			// Logic bellow is effective in cases when the underlying control cotains custom draw parts
			// and it binds it's logic to the current cell. For this reason we should draw the
			// control for each derived rectangls, not just the original one
			int resultCount = m_ProcessedRangeToStyle.Count;
			for(int i = 0; i < resultCount; i++)
			{
				processedRange		= (StyledRange)m_ProcessedRangeToStyle[i];
				derivedRectangles	= processedRange.m_DerivedRectangles;
				controll		    = (INCellControl)processedRange.Style;

				object cellValue;
				NRectangle ingrid;
				INGridData gridData = m_Grid.m_Data;
				NRectangleF CurRect;

				int derivedRectLength = derivedRectangles.Count;
				for(int j = 0; j < derivedRectLength; j++)
				{
					// Get the cell that is about to be drawn
					ingrid = (NRectangle)derivedRectangles[j];
					
					// Fire draw request for text
					if( processedRange.MasterCell )
					{
						CurRect = m_Grid.GetRectFromRegion(ingrid);
						cellValue = gridData.GetValueAt(ingrid.Y, ingrid.X);
						if(cellValue != null)
							controll.WriteToImageMap(htmlMapWriter, CurRect, cellValue);
					}
					else
					{
						int rightInGrid = ingrid.Right;
						int bottomInGrid = ingrid.Bottom;
						for(int x = ingrid.X; x < rightInGrid; ++x)
							for(int y = ingrid.Y; y < bottomInGrid; ++y)
							{
								cellValue = gridData.GetValueAt(y, x);
								if(cellValue != null)
								{
									CurRect = m_Grid.GetRectForCell(new NPoint(x, y));
									controll.WriteToImageMap(htmlMapWriter, CurRect, cellValue);
								}
							}
					}
				}
			}
		}
		#endregion
		
		// Fields
		internal bool ControlsEnabled;
	}
}
