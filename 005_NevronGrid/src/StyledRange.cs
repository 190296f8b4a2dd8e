using System.Collections;
using System.ComponentModel;

using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	/// <summary>
	/// Represents a grid style that holds its original range and it's derived ranges
	/// Should not be used outside of the grid layers
	/// </summary>

	
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class StyledRange
	{
		/// <summary>
		/// Leaves the original rectangle at its default, so callers must set it, as Process does
		/// for its result.
		/// </summary>
		public StyledRange()
		{
			// Create dericed rectangle storage
			m_DerivedRectangles = new ArrayList();
		}
		/// <summary>
		/// Used for merged cells, where the derived rectangle is the merged block and the original
		/// rectangle is the source style range it inherits from.
		/// </summary>
		public StyledRange(NRectangle originalRectangle, NRectangle derivedRectange, 
			object style, bool masterCell)
		{
			// Save the original rectangle
			m_OriginalRectangle = originalRectangle;

			// Create the derived rectangles storage and initialize it
			m_DerivedRectangles = new ArrayList();
			// The derived list starts with exactly one rectangle, which can differ from the
			// original.
			m_DerivedRectangles.Add(derivedRectange); 	
		
			// Save the style and master cell state
			Style = style;
			MasterCell = masterCell;
		}
		public StyledRange(NRectangle originalRectangle, object style, bool masterCell) 
		{
			// Save the original rectangle
			m_OriginalRectangle = originalRectangle;

			// Create the derived rectangles storage and initialize it
			m_DerivedRectangles = new ArrayList();
			// Before any subtraction the only derived rectangle is the original itself.
			m_DerivedRectangles.Add(originalRectangle); 

			// Save the style and master cell state
			Style = style;
			MasterCell = masterCell;
		}
		public StyledRange(NRange originalRange, object style, bool masterCell)
		{
			// Save the original rectangle
			m_OriginalRectangle = originalRange.m_Rectangle;

			// Create the derived rectangles storage and initialize it
			m_DerivedRectangles = new ArrayList();
			m_DerivedRectangles.Add(originalRange.m_Rectangle); 

			// Save the style and master cell state
			Style = style;
			MasterCell = masterCell;
		}

		// Methods
		#region Methods
		public StyledRange Process(NRectangle region, int maxRight, int maxBottom)
		{
			// If the current original range does not intersects the region we are done.
			if(!m_OriginalRectangle.IntersectsWith(region))
				return null;

			// Hold intersected rectangles and hold the count
			ArrayList arrInterestedRectangles = new ArrayList();
			
			// Create 2 new rectangles ones to hold one derived rectanble and the other to hold the derived ranges after it is clamped
			NRectangle rcCurOriginalRectangle, rcCurrentRectangle;
			
			// for each derived rectangles
			for(int i = 0; i < m_DerivedRectangles.Count; i++)
			{
				// Get the current derived rectangle
				rcCurOriginalRectangle = (NRectangle)m_DerivedRectangles[i];

				// If we intersect with the region we need to add it in
				if(rcCurOriginalRectangle.IntersectsWith(region))
				{
					// Clamp to bounds
					rcCurrentRectangle = rcCurOriginalRectangle;
					// Clamping works on a copy, so the stored derived rectangle keeps its
					// unclamped size for later rebuilds.
					NRange.Clamp(ref rcCurrentRectangle, maxRight, maxBottom);

					// If result is more than 0 in any direction add it to the list of derived ranges
					if(rcCurrentRectangle.Width != 0 && rcCurrentRectangle.Height != 0)
					{
						// Zero-width or zero-height results are dropped, so a rectangle that falls
						// entirely outside the grid bounds contributes nothing.
						arrInterestedRectangles.Add(rcCurrentRectangle);
					}
				}
			}

			// Return the result of this process if there are processed ranges.
			// If not continue the search of process on the other ranges via
			// returning null.
			if(arrInterestedRectangles.Count == 0)
				return null;

			// Create a new range and fill it with the information from the current one
			StyledRange oProcessedRange = new StyledRange();

			// Clamp the original rectangle we are done
			oProcessedRange.m_OriginalRectangle = m_OriginalRectangle;
			// The original is clamped as well, so that layers comparing it with derived edges
			// (such as the bottom border) see matching values.
			NRange.Clamp(ref oProcessedRange.m_OriginalRectangle, maxRight, maxBottom);

			// Set the other information for the processed range
			oProcessedRange.m_DerivedRectangles = arrInterestedRectangles;
			// The style object is shared, not copied, between the stored range and its processed
			// result.
			oProcessedRange.Style = Style;
			oProcessedRange.MasterCell = MasterCell;

			// Return the created range
			return oProcessedRange;
		}
		#endregion

		// Data members
		#region Data members
		public NRectangle m_OriginalRectangle;
		/// <summary>
		/// Pieces left after newer overriding ranges were subtracted from the original; an empty
		/// list means the range gets removed.
		/// </summary>
		public ArrayList  m_DerivedRectangles;
		public object     Style;
		public bool       MasterCell;
		#endregion
	}
}
