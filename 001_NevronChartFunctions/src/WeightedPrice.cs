/*
 * Averages three vectors with argument 0 counted twice, so 10, 12 and 8 give (20 + 12 + 8) / 4 =
 * 10. Any DBNull yields DBNull, and the length is the shortest of the three.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class WeightedPrice : VectorFunction
	{
		public override object GetAt(int index)
		{
			object v1	= Arguments[0].GetAt(index);
			object v2	= Arguments[1].GetAt(index);
			object v3	= Arguments[2].GetAt(index);
			if(v1 == DBNull.Value || v2 == DBNull.Value || v3 == DBNull.Value )
			{
				return DBNull.Value;
			}

			return ((2.0 * (double)v1) + (double)v2 + (double)v3) / 4.0;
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
