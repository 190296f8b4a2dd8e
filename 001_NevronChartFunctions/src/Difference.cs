/*
 * Subtracts the second argument from the first at each index, passing DBNull through when either
 * side is missing.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the difference of two values.
	/// </summary>
	internal class Difference : FunctionBase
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

			return (double)value1 - (double)value2;
		}
		public override void ValidateArguments()
		{
			// Only the argument count is checked here; the argument types are not.
			CheckArgumentCount(2);
		}
		#endregion
	}
}
