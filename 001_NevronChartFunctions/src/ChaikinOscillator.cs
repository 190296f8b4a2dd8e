/*
 * Computes the same per-index term as AccumulationDistribution and keeps its running total. That
 * total feeds a fast and a slow SmoothingAverage whose periods come from arguments 4 and 5. The
 * result is the fast output minus the slow output, and it is DBNull whenever either window returns
 * DBNull. Reset builds both windows, so it must run before the first GetAt, and indices must come
 * in ascending order because the total and the windows carry state.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class ChaikinOscillator : VectorFunction
	{
		public override void Reset()
		{
			object	o		= Arguments[4].GetAt(0);
			int		nFast	= 1;
			if(o != DBNull.Value)
			{
				// Periods are truncated to integers and raised to at least 1; a DBNull period
				// means 1.
				nFast = Math.Max((int)(double)o, 1);
			}

			o					= Arguments[5].GetAt(0);
			int		nSlow		= 1;
			if(o != DBNull.Value)
			{
				nSlow = Math.Max((int)(double)o, 1);
			}
			// A slow period shorter than the fast one is rejected here, at Reset time, not in
			// ValidateArguments.
			if(nSlow < nFast)
			{
				NFunctionException.Throw(GetType(), false);
			}

			SlowWindow	= new SmoothingAverage(nSlow, false);
			FastWindow	= new SmoothingAverage(nFast, false);
			AccumulatedDistribution	= 0;
		}
		public override object GetAt(int index)
		{
			object v1	= Arguments[0].GetAt(index);
			object v2	= Arguments[1].GetAt(index);
			object v3	= Arguments[2].GetAt(index);
			object v4	= Arguments[3].GetAt(index);

			object adl	= DBNull.Value;
			if(v1 != DBNull.Value && v2 != DBNull.Value && v3 != DBNull.Value && v4 != DBNull.Value)
			{
				double	a		= (double)v1;
				double	b		= (double)v2;
				double	c		= (double)v3;
				double	length	= b - c;
				if(length != 0)
				{
					adl		= (double)v4 * (a + a - b - c) / length;
				}
				else
				{
					AccumulatedDistribution	= 0;
				}
			}
			else
			{
				AccumulatedDistribution	= 0;
			}

			// Every index adds one entry to both windows, even a gap or a zero range; in those
			// cases the total has already been reset to zero above.
			if(adl == DBNull.Value)
			{
				SlowWindow.AddValue(DBNull.Value);
				FastWindow.AddValue(DBNull.Value);
				return DBNull.Value;
			}
			AccumulatedDistribution += (double)adl;
			object	r1 = SlowWindow.AddValue(AccumulatedDistribution);
			object	r2 = FastWindow.AddValue(AccumulatedDistribution);
			if(r1 != DBNull.Value && r2 != DBNull.Value)
			{
				return (double)r2 - (double)r1;
			}
			return DBNull.Value;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(6);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Vector);
			CheckArgumentType(2, ResultType.Vector);
			CheckArgumentType(3, ResultType.Vector);
			CheckArgumentType(4, ResultType.Number);
			CheckArgumentType(5, ResultType.Number);
		}
		public override int GetResultSize()
		{
			return GetMinSize(0, 1, 2, 3);
		}

		internal SmoothingAverage	SlowWindow;
		internal SmoothingAverage	FastWindow;
		internal double				AccumulatedDistribution;
	}
}
