/*
 * Multiplies all arguments at each index and returns DBNull if any of them is missing. At least
 * two arguments are required.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the product of all arguments.
	/// </summary>
	internal class Product : FunctionBase
	{
		public override object GetAt(int index)
		{
			object value;
			double result = 1.0;
			bool valid = true;
			foreach (INExpressionTreeNode node in Arguments)
			{
				value = node.GetAt(index);
				if (value == DBNull.Value)
				{
					valid = false;
					// The loop keeps going after a missing value, but the product is discarded
					// once valid is false.
					continue;
				}
				result *= (double)value;
			}

			if (!valid)
			{
				return DBNull.Value;
			}

			return result;
		}

		public override void ValidateArguments()
		{
			if (Arguments.Count < 2)
			{
				NFunctionException.Throw(this.GetType(), true);
			}
		}
	}
}
