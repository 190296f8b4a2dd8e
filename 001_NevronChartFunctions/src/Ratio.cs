/*
 * Divides the first argument by the second at each index, returning DBNull when either is missing.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the ratio of two values.
	/// </summary>
	internal class Ratio : FunctionBase
	{
		#region Public Methods
		public override object GetAt(int index)
		{
			object value1 = Arguments[0].GetAt(index);
			object value2 = Arguments[1].GetAt(index);
			if (value1 == DBNull.Value)
			{
				return value1;
			}
			else if (value2 == DBNull.Value)
			{
				return value2;
			}

			// A zero divisor gives DBNull instead of infinity. For example, 6 and 3 give 2, but 6
			// and 0 give DBNull.
			if ((double)value2 == 0)
			{
				return DBNull.Value;
			}

			return (double)value1 / (double)value2;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
		}
		#endregion
	}
}
