using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the change of a value from the first value in the window.
	/// </summary>
	internal class ChangeFromWindowStart : WindowedFunction
	{
		#region Public Methods
		public override object GetAt(int index)
		{
			object value = Arguments[0].GetAt(index);

			// Output stays empty until the window is full. History[0] then holds the value
			// WindowSize - 1 points back.
			int nCount = History.Append(value);
			if (nCount < History.WindowSize)
			{
				return DBNull.Value;
			}
			object dx = History[0];

			if (value == DBNull.Value)
			{
				return DBNull.Value;
			}

			if (dx == DBNull.Value)
			{
				return DBNull.Value;
			}

			return (double)value - (double)dx;
		}
		#endregion
	}
}
