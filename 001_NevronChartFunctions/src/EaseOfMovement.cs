/*
 * Takes the midpoint of arguments 0 and 1 and returns the change in midpoint times their
 * difference, divided by argument 2. PreviousMidpoint carries over between indices, so the first
 * valid index after Reset or a gap only records its midpoint and yields DBNull.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class EaseOfMovement : VectorFunction
	{
		internal object		PreviousMidpoint;
		public override void Reset()
		{
			PreviousMidpoint	= DBNull.Value;
		}
		public override object GetAt(int index)
		{
			object	v1	= Arguments[0].GetAt(index);
			object	v2	= Arguments[1].GetAt(index);
			object	v3	= Arguments[2].GetAt(index);
			if(v3 == DBNull.Value || v1 == DBNull.Value || v2 == DBNull.Value )
			{
				PreviousMidpoint	= DBNull.Value;
				return DBNull.Value;
			}

			double idm		= (((double)v1 + (double)v2) / 2.0);
			if(PreviousMidpoint == DBNull.Value)
			{
				PreviousMidpoint	= idm;
				return DBNull.Value;
			}

			// A zero divisor clears the stored midpoint, so the next index starts over.
			if((double)v3 == 0)
			{
				PreviousMidpoint	= DBNull.Value;
				return DBNull.Value;
			}

			// Example: arguments 12, 8 and 2 with previous midpoint 9 give (10 - 9) * 4 / 2 = 2.
			double	box	= ((idm - (double)PreviousMidpoint) * ((double)v1 - (double)v2)) / (double)v3;
			PreviousMidpoint	= idm;
			return box;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(3);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Vector);
			CheckArgumentType(2, ResultType.Vector);
		}
		public override int GetResultSize()
		{
			return GetMinSize(0, 1, 2);
		}
	}
}
