/*
 * Stores grid cell values in a rectangular object array sized at construction; reads and writes go
 * straight to that array by row, then column, and cloning deep-copies the whole instance.
 */
using System;
using System.ComponentModel;

using Nevron.Grid;
using Nevron.Utility;

namespace Nevron.Grid
{
	/// <summary>
	/// 2D object array grid data
	/// </summary>

	
	[EditorBrowsable(EditorBrowsableState.Never)]
	[Serializable]
	public class ArrayGridData : INGridData, System.ICloneable
	{
		public ArrayGridData(int rows, int cols)
		{
			Data = Array.CreateInstance(typeof(Object), rows, cols);
		}
		public ArrayGridData()
		{
			Data = Array.CreateInstance(typeof(Object), 0, 0);
		}
		public int Rows{get{return Data.GetLength(0);}}
		public int Cols{get{return Data.GetLength(1);}}
		#region INGridData
		/// <summary>
		/// Indices are never grown into: anything outside the fixed bounds makes Array.GetValue or
		/// SetValue throw IndexOutOfRangeException.
		/// </summary>
		public object GetValueAt(int row, int col)
		{
			return Data.GetValue(row, col);
		}
		public void SetValueAt(int row, int col, object value)
		{
			Data.SetValue(value, row, col);
		}
		#endregion

		#region ICloneable Members
		public object Clone()
		{
			// Clone
			ArrayGridData clone = (ArrayGridData)NReflector.DeepClone(this);

			// Return
			return clone;
		}
		#endregion

		private Array Data;
	}
}
