/*
 * Tracks a balance that follows the close price only on items whose volume rises over the previous
 * item. State carries over between calls, so GetAt must run in index order.
 */
using System;

namespace Nevron.Chart.Functions
{
    //////////////////////////////////////////////////////////////////
    // PositiveVolumeIndex
    //
    internal class PositiveVolumeIndex : VolumeFunction 
    {
        public override object GetAt(int index)
        {
            object close = Arguments[0].GetAt(index);
            object volume = Arguments[1].GetAt(index);

            // A missing close or volume restarts the index from the first value of the third
            // argument, or from 0 when that value is DBNull.
            if (volume == System.DBNull.Value || close == System.DBNull.Value)
            {
                object initial = Arguments[2].GetAt(0);
                if (initial == System.DBNull.Value)
                    Balance = 0;
                else
                    Balance = (double)initial;

                PreviousVolume = System.DBNull.Value;
                PreviousClose = System.DBNull.Value;
                return System.DBNull.Value;
            }

            // The first complete item after a restart only records close and volume, and returns
            // the balance unchanged.
            if (PreviousVolume == System.DBNull.Value || PreviousClose == System.DBNull.Value)
            {
                PreviousVolume = volume;
                PreviousClose = close;
                return Balance;
            }

            double result;
            // The balance grows by the relative change in close: 1000, with a previous close of 50
            // and a close of 55, gives 1100.
            if ((double)volume > (double)PreviousVolume)
            {
                double balance = (double)Balance;
                double previousClose = (double)PreviousClose;
                result = balance + balance * ((double)close - previousClose) / previousClose;
                Balance = result;
            }
            else
                result = (double)Balance;

            PreviousClose = close;
            PreviousVolume = volume;
            return result;
        }
    }
}
