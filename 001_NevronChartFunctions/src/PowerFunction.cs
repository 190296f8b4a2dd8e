/*
 * Raises argument 0 to argument 1 with Math.Pow. It returns DBNull when either is DBNull, for a
 * zero base with a negative exponent, and for a negative base whose exponent magnitude lies
 * strictly between 0 and 1.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class PowerFunction : FunctionBase
	{
		public override object GetAt(int index)
		{
			object o1 = Arguments[0].GetAt(index);
			object o2 = Arguments[1].GetAt(index);
			if (o1 == DBNull.Value)
			{
				return DBNull.Value;
			}
			if (o2 == DBNull.Value)
			{
				return DBNull.Value;
			}
			double d1 = (double) o1;
			double d2 = (double) o2;
			if (d1 < 0)
			{
				double d3 = Math.Abs(d2);
				if ((d3 > 0) && (d3 < 1))
				{
					return DBNull.Value;
				}
			}
			else if ((d1 == 0) && (d2 < 0))
			{
				return DBNull.Value;
			}
			return Math.Pow(d1, d2);
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
			CheckArgumentType(1, ResultType.Number);
			return;
		}
	}
}
