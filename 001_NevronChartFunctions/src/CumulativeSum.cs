/*
 * Returns the running total of its single vector argument, so GetAt must be called in index order
 * after Reset; a DBNull item gives DBNull and leaves the total unchanged.
 */
using System;

namespace Nevron.Chart.Functions
{
	//////////////////////////////////////////////////////////////////
	// CumulativeSum
	//
	internal class CumulativeSum : VectorFunction
	{
        private double total = 0;

		public override void Reset()
		{
		    total = 0;
		}

		public override object GetAt(int index)
		{
			object val = Arguments[0].GetAt(index);

			if(val == System.DBNull.Value)
				return System.DBNull.Value;

            total += (double)val;

            return total;
		}

		public override void  ValidateArguments()
		{
			CheckArgumentCount(1);
			CheckArgumentType(0, ResultType.Vector);
		}
	}
}
