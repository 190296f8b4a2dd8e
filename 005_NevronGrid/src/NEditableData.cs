using System;
using Nevron.Utility;

namespace Nevron.Grid
{
	/// <summary>
	/// Provides an interface for the data displayed by the grid.
	/// </summary>
	public interface INGridData : ICloneable
	{
		/// <summary>
		/// Gets the number of rows in the data.
		/// </summary>
		int Rows
		{
			get;
		}
		/// <summary>
		/// Gets the number of cols in the data.
		/// </summary>
		int Cols
		{
			get;
		}
		/// <summary>
		/// Gets the value at the specified cell.
		/// </summary>
		object GetValueAt(int row, int col);
		/// <summary>
		/// Sets the value at the specified cell.
		/// </summary>
		void SetValueAt(int row, int col, object value);
	}

	/// <summary>
	/// An ObjectGridData is a specialized INGridData that is based on an array of object rows.
	/// </summary>
	[Serializable]
	[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
	public class ObjectGridData : INGridData, ICloneable
	{
		#region Fields
		/// <summary>
		/// The rows of the data.
		/// </summary>
		public object[][] m_Data;
		#endregion // Fields

		#region Constructors and Destructor
		/// <summary>
		/// Creates a new ObjectGridData object.
		/// </summary>
		public ObjectGridData()
		{}
		#endregion // Constructors and Destructor

		#region INGridData Members
		/// <summary>
		/// A readonly int property representing the number of rows in the data.
		/// </summary>
		public int Rows
		{
			get
			{
				// Throws if m_Data has not been assigned, since the constructor leaves it null.
				return m_Data.GetLength(0);
			}
		}
		/// <summary>
		/// A readonly int property representing the number of cols in the data.
		/// </summary>
		public int Cols
		{
			get
			{
				// The column count is taken from row 0 only, which means rows are assumed to be
				// equal in length; a shorter later row throws in GetValueAt.
				return m_Data.Length > 0 && m_Data[0] != null ? m_Data[0].Length : 0;
			}
		}
		/// <summary>
		/// This method is part of the INGridData interface.
		/// </summary>
		public object GetValueAt(int row, int col)
		{
			return m_Data[row][col];
		}
		/// <summary>
		/// This method is part of the INGridData interface.
		/// </summary>
		public void SetValueAt(int row, int col, object value)
		{
			m_Data[row][col] = value;
		}
		#endregion

		#region ICloneable Members
		/// <summary>
		/// This method is part of the ICloneable interface.
		/// </summary>
		public object Clone()
		{
			return NReflector.DeepClone(this);
		}
		#endregion
	}
}
