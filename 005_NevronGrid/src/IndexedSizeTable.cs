using System;
using System.Collections;
using Nevron.Utility;

namespace Nevron.Grid
{
	/// <summary>
	/// A class for a memento that records changes to the dimensions of the grid.
	/// </summary>
	[Serializable]
	[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
	public class IndexedSizeTable : INReferenceHolder, ICloneable
	{
		#region Fields
		public float m_DefaultValue;
		public bool m_bDefaultAutoSize;
		public float m_fScale;
		public SortedList m_IndexValues;
		public SortedList m_IndexAutoSize;

		[NonSerialized]
		[NReferenceFieldAttribute]
		protected INReferenceProvider m_Provider;
		#endregion // Fields

		#region Constructors and Destructor
		/// <summary>
		/// Creates a grid dimensions memento with  and initial defaults.
		/// </summary>
		public IndexedSizeTable()
		{
			m_DefaultValue = 0;
			m_bDefaultAutoSize = false;
			m_fScale = 1;

			m_IndexValues = new SortedList();
			m_IndexAutoSize = new SortedList();
		}
		/// <summary>
		/// Creates a grid dimensions memento and initializes it with the value as default and autosize if specified.
		/// </summary>
		public IndexedSizeTable(float defaultValue, bool bDefaultAutoSize)
		{
			m_DefaultValue = defaultValue;
			m_bDefaultAutoSize = bDefaultAutoSize;
			m_fScale = 1;

			m_IndexValues = new SortedList();
			m_IndexAutoSize = new SortedList();
		}
		#endregion // Constructors and Destructor

		#region Methods and Properties
		/// <summary>
		/// Clears the contents of this memento and resets it to the default 
		/// initialized state, i.e. all rows will have the same size.
		/// </summary>
		public void Clear()
		{
			m_IndexValues.Clear();
			m_IndexAutoSize.Clear();
		}
		/// <summary>
		/// Set the value for the specified index.
		/// </summary>
		public void SetValueAt(int index, float value)
		{
			//do not store a value that is equal to the default meassure.
			if(value == m_DefaultValue)
			{
				// Default-sized indices are removed rather than stored, which keeps the list
				// sparse. The offset math depends on every stored value differing from the
				// default, so changing m_DefaultValue later leaves entries that used to be
				// defaults as explicit values.
				m_IndexValues.Remove(index);
				return;
			}

			m_IndexValues[index] = value;
		}
		/// <summary>
		/// Get the unscaled value for the specified row or column.
		/// </summary>
		public float GetUnScaledValueAt(int index)
		{
			int nIndex = m_IndexValues.IndexOfKey(index);

			if(nIndex == -1)
				return m_DefaultValue;
			else
				return (float)m_IndexValues.GetByIndex(nIndex);
		}
		/// <summary>
		/// Get the scaled value at the specified row or column.
		/// </summary>
		public float GetScaledValueAt(int index)
		{
			int nIndex = m_IndexValues.IndexOfKey(index);

			if(nIndex == -1)
				return m_DefaultValue * m_fScale;
			else
				return (float)m_IndexValues.GetByIndex(nIndex) * m_fScale;
		}
		/// <summary>
		/// Get the index of the row or column that corresponds to the specified offset.
		/// </summary>
		public int GetIndexFromOffset(float nOffset)
		{
			//get the column index at the specified offset

			//get all indecies at which measures differ from the default
			IList keys = m_IndexValues.GetKeyList();

			int nCount = m_IndexValues.Count;

			if(nOffset < 0)
				return 0;

			//accumulated prev width
			float fPrevWidth = 0;

			//accumulated width
			float fWidth = 0;

			int nPrevKey = 0;

			int nKey = 0;

			// The offset is unscaled and then truncated to a whole number, so fractions of a unit
			// are dropped before searching. Example: with scale 2, an offset of 25.9 becomes 12.
			nOffset = (int)((float)nOffset / m_fScale);

			//iterate thru all indecies that have measures different from the default
			for(int i = 0; i < nCount; i++)
			{
				// The keys come back in ascending order from the SortedList, and the walk relies
				// on that order.
				nKey = (int)keys[i];

				//accumulate measures up to the current differing measure
				fWidth += m_DefaultValue * (nKey - nPrevKey);

				//if we have prev key less than the current one then check if the offset is
				//issuccessfully enclosed in a heterogenous part where measures differ from the default
				//note that currently the if that follows only returns to the caller if we are
				//currently inside a heterogenous part but that are other cases - see below
				if(nPrevKey < nKey && fPrevWidth <= nOffset && fWidth > nOffset)
					break;
				
				//get the key of the differing key
				fWidth += (float)m_IndexValues.GetByIndex(i);

				//check if the offset is contained in the current heterogenous cell
				//note that all possible previous return statements are made obsolete
				//by this if if's conditions are somehow defined
				if(fPrevWidth <= nOffset && fWidth > nOffset)
					return nKey;

				//store prev values
				fPrevWidth = fWidth;
				// nPrevKey now points just past the custom-sized index, so the next run of
				// default-sized items starts there.
				nPrevKey = nKey = nKey + 1;
			}

			//get the remaining difference and scale it back using the default width of an item
			//note that the returned value is an index that corresponds to an item with default size
			return nPrevKey + (int)((nOffset - fPrevWidth)/m_DefaultValue);
		}
		/// <summary>
		/// Get unscaled offset for the specified row or column.
		/// </summary>
		public float GetUnscaledOffsetFromIndex(int index)
		{
			int nAccumulation = 0;

			//apply all indecies before the specified one
			float fUnscaledOffset = 0;

			//get all indecies at which measures differ from the default
			IList keys = m_IndexValues.GetKeyList();

			int nCount = m_IndexValues.Count;

			for(int i = 0; i < nCount; i++)
			{
				// Only custom sizes at indices below the index are added; the index's own size is
				// not part of its offset.
				if(index <= (int)keys[i])
					break;

				//accumulate
				fUnscaledOffset += (float)m_IndexValues.GetByIndex(i);

				//accumulate counter
				nAccumulation++;
			}

			//add the default ones multiplied by the specified index
			fUnscaledOffset += (index - nAccumulation) * m_DefaultValue;

			//return offset
			return fUnscaledOffset;
		}
		/// <summary>
		/// Get scaled offset for the specified row or column.
		/// </summary>
		public float GetScaledOffsetFromIndex(int index)
		{
			return GetUnscaledOffsetFromIndex(index) * m_fScale;
		}
		/// <summary>
		/// Set autosize property for the specified row or column.
		/// </summary>
		public void SetAutoSizeAt(int index, bool bValue)
		{
			//do not store a value that is equal to the default meassure.
			if(bValue == m_bDefaultAutoSize)
			{
				m_IndexAutoSize.Remove(index);
				return;
			}

			m_IndexAutoSize[index] = bValue;
		}
		/// <summary>
		/// Get the autosize property for the specified row or column.
		/// </summary>
		public bool GetAutoSizeAt(int index)
		{
			int nIndex = m_IndexAutoSize.IndexOfKey(index);

			if(nIndex == -1)
				return m_bDefaultAutoSize;
			else
				return (bool)m_IndexAutoSize.GetByIndex(nIndex);
		}
		/// <summary>
		/// This method is part of the INReferenceHolder interface.
		/// </summary>
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			m_Provider = provider;
			Nevron.Utility.NReflector.UpdateReferences(this, provider);
		}
		/// <summary>
		/// This method is part of the INReferenceHolder interface.
		/// </summary>
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects()
		{
			Nevron.Utility.NReflector.CreateNonSerializedObjects(this);
		}
		/// <summary>
		/// This method is part of the INReferenceHolder interface.
		/// </summary>
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}
		#endregion // Methods and Properties

		#region ICloneable Members
		/// <summary>
		/// This method is part of the ICloneable interface.
		/// </summary>
		public virtual object Clone()
		{
			return NReflector.DeepClone(this);
		}
		#endregion
	}
}
