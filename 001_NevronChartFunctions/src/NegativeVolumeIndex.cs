/*
 * Computes a negative volume index that changes only at indices where the second argument falls
 * below its previous value. When it changes, the balance is scaled by the first argument's percent
 * change. Any missing input resets the running state and the starting balance from the third
 * argument.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	///  Implements the negative volume index.
	/// </summary>
	internal class NegativeVolumeIndex : VolumeFunction
	{
		#region Public Methods
		public override object GetAt(int index)
		{
			object dPrice = Arguments[0].GetAt(index);
			object dLength = Arguments[1].GetAt(index);
			if (dLength == DBNull.Value || dPrice == DBNull.Value)
			{
				object objPercent = Arguments[2].GetAt(0);
				if (objPercent == DBNull.Value)
				{
					Balance = 0;
				}
				else
				{
					Balance = (double)objPercent;
				}

				PreviousVolume = DBNull.Value;
				PreviousClose = DBNull.Value;

				return DBNull.Value;
			}

			if (PreviousVolume == DBNull.Value || PreviousClose == DBNull.Value)
			{
				PreviousVolume = dLength;
				PreviousClose = dPrice;
				return Balance;
			}

			double dCurrentValue;
			if ((double)dLength < (double)PreviousVolume)
			{
				double a = (double)Balance;
				double b = (double)PreviousClose;
				// Example: a balance of 100, a previous price of 50 and a price of 55 give 100 +
				// 100*5/50 = 110.
				dCurrentValue = a + a * ((double)dPrice - b) / b;
				Balance = dCurrentValue;
			}
			else
			{
				dCurrentValue = (double)Balance;
			}
			PreviousClose = dPrice;
			PreviousVolume = dLength;
			return dCurrentValue;
		}
		#endregion
	}
}
