/*
 * Like OnBalanceVolume, but each step adds argument 1 times the relative change of argument 0.
 * Example: previous 10 and now 11, with argument 1 at 200, adds 0.1 * 200 = 20. After a gap the
 * balance restarts from argument 2.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class PriceVolumeTrend : VolumeFunction
	{
		public override object GetAt(int index)
		{
			object	o2	= Arguments[0].GetAt(index);
			object	o3	= Arguments[1].GetAt(index);
			if(o3 == DBNull.Value || o2 == DBNull.Value)
			{
				o3	= Arguments[2].GetAt(0);
				if(o3 == DBNull.Value)
				{
					Balance = 0d;
				}
				else
				{
					Balance = (double)o3;
				}
				PreviousVolume	= DBNull.Value;
				PreviousClose	= DBNull.Value;
				return DBNull.Value;
			}

			if(PreviousVolume == DBNull.Value || PreviousClose == DBNull.Value)
			{
				PreviousVolume	= o3;
				PreviousClose	= o2;
				return Balance;
			}

			double	otherDiff	= (((double)o2 - (double)PreviousClose) / (double)PreviousClose);
			double	curValue	= (otherDiff * (double)o3 + (double)Balance);
			Balance				= curValue;
			PreviousClose		= o2;
			PreviousVolume		= o3;
			return curValue;
		}
	}
}
