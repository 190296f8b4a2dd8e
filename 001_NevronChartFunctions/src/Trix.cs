/*
 * Smooths argument 0 three times through a chain of SmoothingAverage windows that share one period
 * from argument 1. It then returns the relative change of the third output from its previous
 * value: previous 50 and current 51 give 0.02.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class Trix : VectorFunction
	{
		public override void Reset()
		{
			object	o	= Arguments[1].GetAt(0);
			int		nPeriod	= 1;
			if(o != DBNull.Value)
			{
				nPeriod = Math.Max((int)(double)o, 1);
			}
			FirstSmoothing		= new SmoothingAverage(nPeriod, false);
			SecondSmoothing		= new SmoothingAverage(nPeriod, false);
			ThirdSmoothing		= new SmoothingAverage(nPeriod, false);
			PreviousSmoothed	= DBNull.Value;
		}
		public override object GetAt(int index)
		{
			object	x	= Arguments[0].GetAt(index);
			object	e	= FirstSmoothing.AddValue(x);
			object	e2	= SecondSmoothing.AddValue(e);
			object	tsi	= ThirdSmoothing.AddValue(e2);

			if(tsi == DBNull.Value)
			{
				PreviousSmoothed	= DBNull.Value;
				return DBNull.Value;
			}
			// The first smoothed value after Reset or a DBNull has no predecessor, so it is only
			// stored and yields DBNull.
			if(PreviousSmoothed == DBNull.Value)
			{
				PreviousSmoothed	= tsi;
				return DBNull.Value;
			}
			double	rc	= ((double)tsi - (double)PreviousSmoothed) / (double)PreviousSmoothed;
			PreviousSmoothed	= tsi;
			return rc;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Number);
		}

		internal SmoothingAverage	FirstSmoothing;
		internal SmoothingAverage	SecondSmoothing;
		internal SmoothingAverage	ThirdSmoothing;
		internal object				PreviousSmoothed;
	}
}
