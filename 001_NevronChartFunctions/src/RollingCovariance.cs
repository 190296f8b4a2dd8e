/*
 * Holds population covariance and sum helpers over ArrayLists of doubles, plus argument rules: two
 * vectors give a number result, and two vectors with a window number give a vector.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class RollingCovariance : BlockFunction
	{
		internal static double Covariance(System.Collections.ArrayList first, System.Collections.ArrayList second, double firstMean, double secondMean)
		{
			double total = 0.0;
			// Pairs are taken only up to the shorter list, and the total is divided by that count;
			// empty lists give 0.0 / 0, which is NaN.
			int count = Math.Min(first.Count, second.Count);
			for (int i = 0; i < count; i++)
			{
				total += (((double) first[i]) - firstMean) * (((double) second[i]) - secondMean);
			}
			return total / count;
		}
		internal static double Sum(System.Collections.ArrayList values)
		{
			double sum = 0;
			int count = values.Count;
			for (int i = 0; i < count; i++)
			{
				sum += (double) values[i];
			}
			return sum;
		}
		public override int GetResultSize()
		{
			if(Arguments.Count == 3)
			{
				// Example: sizes 10 and 7 with window 3 give 7 / 3 = 2 blocks.
				int		min	= Math.Min(Arguments[0].GetResultSize(), Arguments[1].GetResultSize());
				int		n	= ClampWindowSize(2, min);
				return min / n;
			}
			return -1;
		}
		public override ResultType ResultType
		{
			get
			{
				if(Arguments.Count == 3)
				{
					return ResultType.Vector;
				}
				return ResultType.Number;
			}
		}
		public override void ValidateArguments()
		{
			if(Arguments.Count == 2)
			{
				CheckArgumentType(0, ResultType.Vector);
				CheckArgumentType(1, ResultType.Vector);
			}
			else if(Arguments.Count == 3)
			{
				CheckArgumentType(0, ResultType.Vector);
				CheckArgumentType(1, ResultType.Vector);
				CheckArgumentType(2, ResultType.Number);
			}
			else
			{
				NFunctionException.Throw(GetType(), true);
			}
		}
	}
}
