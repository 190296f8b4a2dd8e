using System;
using System.Collections;
using System.ComponentModel;

using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Grid
{
	/// <summary>
	/// Collection of merged cell ranges
	/// </summary>

	
	[Serializable]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class MergeCellCollection : ArrayList, Nevron.Utility.INReferenceHolder
	{
		//Constructor
		public MergeCellCollection()
		{
		}

		// Public methods
		public void AddMergeCell(NRange mergeCellRange)
		{
			// Copy the range rectangle
			NRectangle mergeRect = mergeCellRange.m_Rectangle;

			// Remove all ranges that are contained within the new one
			for(int i=this.Count - 1;i >= 0; i--)
			{
				// Existing ranges that lie within the new rectangle are removed.
				NRange mergeCell = (NRange)this[i];
				if(mergeCellRange.Contains(mergeCell.m_Rectangle))
					this.RemoveAt(i);
			}
			
			// Add the the array of merged cells
			Add(mergeCellRange);

		}
		
		//Return the cell type of every cell in the grid
		public CellType GetCellType(int row, int col)
		{
			// Scans newest first, so a later merge range decides the cell type where ranges
			// overlap.
			for( int i = Count - 1; i >= 0; i-- )
			{
				NRange range = (NRange)this[i];
				// Argument order is (row, col) here, while the grid layers call Contains(col, row)
				// on NRectangle.
				if(range.Contains(row, col))
				{
					if(range.IsMasterCell(row, col))
						return CellType.Master;

					return CellType.Slave;
				}
			}
			// A cell that falls inside no merge range counts as Single.
			return CellType.Single;
		}
		/// <summary>
		/// Grows the region to also cover every merged block it touches, so a partly visible merged
		/// cell is drawn whole; the touching ranges are added to arrMergedCells.
		/// </summary>
		public NRectangle GetMergedCellsBoundsInRegion(NRectangle region, ArrayList arrMergedCells)
		{
			// Copy variables
			int left	= region.X, top	   = region.Y;
			// For example, region (2,2,3,3) touching a merge at (1,3,2,4) grows to (1,2,4,5).
			int right	= region.Right, bottom = region.Bottom;

			// Create a loop and get search for all merged cells
			// that are contained by the given region
			NRange	  mergeRange;
			NRectangle mergeRect;
			for( int i = Count - 1; i >= 0; i-- )
			{
				// Consider only merge cells
				mergeRange = (NRange)this[i];
				if(mergeRange.IntersectsWith(region))
				{
					// Do tests
					mergeRect = mergeRange.m_Rectangle;
					if(mergeRect.X < left)
						left = mergeRect.X;
					if(mergeRect.Y < top)
						top = mergeRect.Y;
					if(mergeRect.Right > right)
						right = mergeRect.Right;
					if(mergeRect.Bottom > bottom)
						bottom = mergeRect.Bottom;

					// Add this range to the list of merged cells
					arrMergedCells.Add(mergeRange);
				}
			}

			// Check for validity
			if(bottom < top || right < left)
				return region;
			
			// Create the result rectangle
			return new NRectangle(left, top, right - left, bottom - top);
		}

		#region INReferenceHolder Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			// field to hold the reference provider
			m_Provider = provider; 

			// m_Provider is set before reflection runs, so nested holders that read it see the new
			// provider.
			NReflector.UpdateReferences(this, provider); 
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects()
		{
			NReflector.CreateNonSerializedObjects(this);
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual Nevron.Utility.INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}
		#endregion

		// ICloneable Members
		public override object Clone()
		{
			// Clone
			MergeCellCollection clone = (MergeCellCollection)NReflector.DeepClone(this); 

			// Return
			return clone;
		}

		// Data memebers
		[NonSerialized, NReferenceField]
		protected INReferenceProvider m_Provider;
	}
}
