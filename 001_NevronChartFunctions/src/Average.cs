/*
 * Computes, index by index, the mean of two vector arguments. It yields DBNull where either input
 * is missing, and the result length is limited by both argument sizes through GetMinSize.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the average of two values.
	/// </summary>
	internal class Average : VectorFunction
	{
		#region Public Methods
		public override object GetAt(int index)
		{
			object objValue1 = Arguments[0].GetAt(index);
			object objValue2 = Arguments[1].GetAt(index);
			if (objValue1 == DBNull.Value || objValue2 == DBNull.Value)
			{
				return DBNull.Value;
			}

			// Example: 3 and 8 give (3 + 8) / 2 = 5.5.
			return (((double)objValue1 + (double)objValue2) / 2);
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Vector);
		}
		public override int GetResultSize()
		{
			return GetMinSize(0, 1);
		}
		#endregion
	}
}
