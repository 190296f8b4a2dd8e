/*
 * Keeps a running balance: argument 1 is added when argument 0 rises from the previous index,
 * subtracted when it falls, and nothing changes when it is equal. Example: balance 0 with previous
 * 10 and now 12, with argument 1 at 500, gives 500.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class OnBalanceVolume : VolumeFunction
	{
		public override object GetAt(int index)
		{
			object	o2	= Arguments[0].GetAt(index);
			object	o3	= Arguments[1].GetAt(index);
			if(o3 == DBNull.Value || o2 == DBNull.Value )
			{
				// After a gap the balance restarts from argument 2, or 0 if that is DBNull, and
				// the next valid index only records its values.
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

			
			double	xx			= 0;
			double	otherDiff	= (double)o2 - (double)PreviousClose;
			if(otherDiff > 0)
			{
				xx	= (double)Balance + (double)o3;
				Balance = xx;
			}
			else if(otherDiff < 0)
			{
				xx	= (double)Balance - (double)o3;
				Balance = xx;
			}
			else
			{
				xx	= (double)Balance;
			}

			PreviousClose	= o2;
			PreviousVolume	= o3;
			return xx;
		}
	}
}
