using System;
using System.Collections;
using System.ComponentModel;

using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Grid
{

	/// <summary>
	/// Base class that represents a mechanism for layered grid style drawing
	/// </summary>

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal abstract class GridLayer
	{
		/// <summary>
		/// Each layer keeps two lists: the styles as the user added them, and a per-region result
		/// that Rebuild recomputes before drawing.
		/// </summary>
		public GridLayer(GridControl grid)
		{
			// Save grid
			m_Grid = grid;

			// Create the range to style storage
			m_RangeToStyle          = new ArrayList();
			m_ProcessedRangeToStyle = new ArrayList();

			m_bEnableRebuild        = true;
		}
		public GridStyleAttribute GridStyleAttribute{get{return m_GridStyleAttribute;}}
		/// <summary>
		/// Clears only the user ranges; the processed list stays as it was until the next Rebuild.
		/// </summary>
		public void		Clear(){m_RangeToStyle.Clear();}
		/// <summary>
		/// Rebuild must run before Draw, because Draw reads only the processed list.
		/// </summary>
		public void Rebuild(ref NRectangle rcRegion)
		{
			// Eneble rebuild enables and disables the process of this style
			if(!m_bEnableRebuild)
				return;

			// Clear the result Array
			m_ProcessedRangeToStyle.Clear();

			// If the region is passed as this, it means that there is no region 
			// and we return imediatelly
			if(rcRegion.Width == 0 || rcRegion.Height == 0)
				return;

			// Get grid bounds
			int maxRight  = m_Grid.ColumnCount;
			// Bounds use columns as X and rows as Y, matching NRectangle.Contains(col, row) in the
			// lookups below.
			int maxBottom = m_Grid.m_nRows;

			// Loop trough all ranges
			for(int i = 0; i < m_RangeToStyle.Count; i++)
			{
				// Process each range
				StyledRange processedRange =
					((StyledRange)m_RangeToStyle[i]).Process(
					rcRegion,
					maxRight, 
					maxBottom
					);

				// If the result is not null we have something to be drawn, so 
				// add to the array of result ranges
				if(processedRange != null)
					m_ProcessedRangeToStyle.Add(processedRange);
			}

			// Process Merge cells
			ProcessMergeCells(rcRegion);
		}
		
		// Public methods for manipulating with ranges styles, there are overloaded
		#region RangeStyles
		public void AddRangeStyle(NRange range, object style)
		{
			// If the new style override the underlaying styls we must trim all ranges
			// that will be overriden by the new range
			if(StyleOverridesUnderlyingStyles(style))
			{
				// Order matters: fully covered pieces are removed first, so the subtraction that
				// follows only splits pieces that are partly overlapped.
				RemoveContainedRanges(range.m_Rectangle, m_RangeToStyle);
				SubstractIntersectedRanges(range.m_Rectangle, m_RangeToStyle);
			}

			// Add to the list of styles
			m_RangeToStyle.Add(new StyledRange(range, style, false));
		}
		/// <summary>
		/// Scans from the end so the most recently added range wins where ranges overlap; returns
		/// null when no range covers the cell.
		/// </summary>
		public object GetStyleRowCol(int row, int col)
		{
			// Create a loop and get the current rangeStyles rectangle containing the given rowcol
			for(int i = m_RangeToStyle.Count - 1; i >= 0; i-- )
			{
				// Get a processed range and their derived rectangles
				StyledRange range = (StyledRange)m_RangeToStyle[i];
				ArrayList arrDerivedRanges = range.m_DerivedRectangles;

				// Search trough each rectangle if they contain the given X and Y
				for(int j = 0; j < arrDerivedRanges.Count; j++)
					if( ((NRectangle)arrDerivedRanges[j]).Contains(col, row) )
						return range.Style;
			}
			return null;
		}
		public StyledRange GetRangeToStyleRowCol(int row, int col)
		{
			// Create a loop and get the current rangeStyles rectangle containing the given rowcol
			for(int i = m_RangeToStyle.Count - 1; i >= 0; i-- )
			{
				// Get a processed range and their derived rectangles
				StyledRange range = (StyledRange)m_RangeToStyle[i];
				ArrayList arrDerivedRanges = range.m_DerivedRectangles;

				// Search trough each rectangle if they contain the given X and Y
				for(int j = 0; j < arrDerivedRanges.Count; j++)
					if( ((NRectangle)arrDerivedRanges[j]).Contains(col, row) )
						return range;
			}
			return null;
		}
		#endregion
		
		// Protected static methods
		#region Protected Static Methods
		protected static bool IsContained(NRectangle rectangle, ArrayList arrRangeToStyle)
		{
			// Create a loop and test whether the given rectangle is contained
			// in any of the current rangestyle arrays
			for(int i = arrRangeToStyle.Count - 1; i >= 0; i--)
			{
				// Get the derived rectangles of the current range style
				StyledRange range = (StyledRange)arrRangeToStyle[i];
				ArrayList arrDerivedRanges = range.m_DerivedRectangles;

				// For each derived rectangle
				for(int j = arrDerivedRanges.Count - 1; j >= 0; j--)
				{
					// If the current range contains the given one return true
					if( ((NRectangle)arrDerivedRanges[j]).Contains(rectangle) )
						return true;
				}
			}

			return false;
		}
		/// <summary>
		/// Walks both lists backwards so RemoveAt does not shift the items still to be visited.
		/// </summary>
		protected static void RemoveContainedRanges(NRectangle range, ArrayList arrRangeToStyle)
		{
			// Create a loop and get all ranges that are contained with in the given one
			for(int i = arrRangeToStyle.Count - 1; i >= 0; i--)
			{
				// Get the derived ranges of the current ranagestyle
				StyledRange curLiteStyleRange = (StyledRange)arrRangeToStyle[i];
				ArrayList arrDerivedRanges = curLiteStyleRange.m_DerivedRectangles;

				// Loop trough each derived range
				for(int j = arrDerivedRanges.Count - 1; j >= 0; j--)
				{
					// If the range is contained in the new one we remove it
					// if not it should be trimmed for the substraction
					if( range.Contains( (NRectangle)arrDerivedRanges[j] ) )
						arrDerivedRanges.RemoveAt(j);
				}

				// If there is no derived ranges we can remove the 
				// current litestyle range
				if(arrDerivedRanges.Count == 0)
					arrRangeToStyle.RemoveAt(i);
			}
		}
		/// <summary>
		/// Pieces appended by AddRange land past index j, so the backward walk does not revisit
		/// them. A range whose pieces are all cut away is dropped.
		/// </summary>
		protected static void SubstractIntersectedRanges(NRectangle range, ArrayList arrRangeToStyle)
		{
			// Create a loop and get all ranges that are contained with in the given one
			for(int i = arrRangeToStyle.Count - 1; i >= 0; i--)
			{
				// Get the derived ranges of the current ranagestyle
				StyledRange curLiteStyleRange = (StyledRange)arrRangeToStyle[i];
				ArrayList arrDerivedRanges = curLiteStyleRange.m_DerivedRectangles;

				// Loop trough each derived range
				for(int j = arrDerivedRanges.Count - 1; j >= 0; j--)
				{
					// Get the derived range 
					NRectangle derivedRange = (NRectangle)arrDerivedRanges[j];

					// If the range is contained in the new one we remove it
					// if not it should be trimmed for the substraction
					if( range.IntersectsWith(derivedRange) )
					{
						// Remove the old range and add rectangles 
						// resulting from the substraction of the new one
						arrDerivedRanges.RemoveAt(j);
						// Replaces the overlapped piece with the parts of it that lie outside the
						// new range; for example, cutting a 3x1 piece in its middle leaves two 1x1
						// pieces.
						arrDerivedRanges.AddRange( NRange.Substract(derivedRange, range) );
					}
				}

				// If there is no derived ranges we remove the current litestyle range
				if(arrDerivedRanges.Count == 0)
					arrRangeToStyle.RemoveAt(i);
			}
		}
		#endregion

		// Helper methods
		#region Helper Methods
		protected void ProcessMergeCells(NRectangle rcRegion)
		{
			// Temporary variables used in the loop
			NRange curMergeRange;
			NRectangle processedRect;
			StyledRange litestyleRange;
			StyledRange processedRange;

			// Get grid bounds
			int maxRight  = m_Grid.ColumnCount;
			// Merged ranges are laid over the processed styles, so each merged block is drawn as
			// one unit using the style of its master cell.
			int maxBottom = m_Grid.m_nRows;

			// Create a loop and go trough all merged cells
			for(int i = 0; i < m_Grid.MergedCells.Count; i++)
			{
				// Get the current merge cells
				curMergeRange = (NRange)m_Grid.MergedCells[i];

				// Draw only mergecells that are contained within the region
				if(curMergeRange.IntersectsWith(rcRegion))
				{
					// Get the processed rectangle and clamp it to the grids boundaries
					processedRect = curMergeRange.m_Rectangle;
					// Merged cells that reach past the grid are cut down to the grid bounds before
					// they are compared or subtracted.
					NRange.Clamp(ref processedRect, maxRight, maxBottom);

					// If all the merge cell range is within other ranged we can continue with
					// the next merged range
					if( ContainedMergeCellsAffectRange() || !IsContained(processedRect, m_ProcessedRangeToStyle))
					{
						// Trim the processed rectangles by the one that we have
						SubstractIntersectedRanges(processedRect, m_ProcessedRangeToStyle);

						// If the master cell does not ignores styles reapply the style from the original range
						if(!MasterCellIgnoresStyle())
						{
							// Get the master cell and the style for it
							NPoint masterCell = curMergeRange.GetMasterCell();
							// Looks in the user ranges, not the processed ones, so the master
							// cell's style is found even after the step above cut the processed
							// pieces.
							litestyleRange	  = GetRangeToStyleRowCol(masterCell.Y, masterCell.X);

							// If there is a styles than add it to the drawable range styles
							if(litestyleRange != null && litestyleRange.Style != null)
							{
								// Clamp the original rectangle and create a single range with it and with the derived one
								NRectangle originalRange = litestyleRange.m_OriginalRectangle;
								NRange.Clamp(ref originalRange, maxRight, maxBottom);

								// Add it to the removed ones
								processedRange = new StyledRange(originalRange, processedRect, litestyleRange.Style, true);
								// Marked as a master cell, so the control layer draws the value
								// once across the whole merged block.
								m_ProcessedRangeToStyle.Add(processedRange);
							}
						}
					}
				}
			}
		}
		#endregion

		// Virtual methods
		#region Virtual Methods
		protected virtual bool  ContainedMergeCellsAffectRange()				 {return false;}
		/// <summary>
		/// When true, a merged block is only cut out of the underlying ranges and gets no style of
		/// its own.
		/// </summary>
		protected virtual bool  MasterCellIgnoresStyle()						 {return false;}
		/// <summary>
		/// By default every new style covers whatever lies under it; the background layer changes
		/// this for transparent fills.
		/// </summary>
		protected virtual bool  StyleOverridesUnderlyingStyles(object style)	 { return true;} 
		public abstract void	Draw(GraphicsContext context);
		#endregion
		
		// Data members
		#region Data members
		public bool	                 m_bEnableRebuild;
		// This is the style attribute by which we will be applied
		protected GridStyleAttribute m_GridStyleAttribute;

		// The stylerange and the result
		protected ArrayList m_RangeToStyle, m_ProcessedRangeToStyle;

		// The grid
		protected GridControl  m_Grid;
		#endregion
	}
}
