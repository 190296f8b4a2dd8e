/*
 * Keeps a running total across indices, adding argument 3 times ((a - c) - (b - a)) / (b - c) at
 * each one, where a, b and c are arguments 0 to 2. A missing value or a zero b - c range resets
 * the total to zero and yields DBNull, so accumulation restarts after every gap.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class AccumulationDistribution : VectorFunction
	{
		internal double AccumulatedValue;
		public override void Reset()
		{
			AccumulatedValue = 0;
		}
		public override object GetAt(int index)
		{
			object v1	= Arguments[0].GetAt(index);
			object v2	= Arguments[1].GetAt(index);
			object v3	= Arguments[2].GetAt(index);
			object v4	= Arguments[3].GetAt(index);
			if(v3 == DBNull.Value || v2 == DBNull.Value || v1 == DBNull.Value || v4 == DBNull.Value )
			{
				AccumulatedValue	= 0;
				return DBNull.Value;
			}

			double	a		= (double)v1;
			double	b		= (double)v2;
			double	c		= (double)v3;
			double	v		= (double)v4;
			double	length	= b - c;
			if(length == 0)
			{
				AccumulatedValue	= 0;
				return DBNull.Value;
			}
			
			// Example: a 8, b 10, c 4 and v 100 give 100 * (16 - 4 - 10) / 6, about 33.33, which
			// is added to the total.
			double	adl		= v * ((a + a - c - b) / length);
			AccumulatedValue	+= adl;
			return AccumulatedValue;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(4);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Vector);
			CheckArgumentType(2, ResultType.Vector);
			CheckArgumentType(3, ResultType.Vector);
		}
		public override int GetResultSize()
		{
			return GetMinSize(0, 1, 2, 3);
		}
	}
}
