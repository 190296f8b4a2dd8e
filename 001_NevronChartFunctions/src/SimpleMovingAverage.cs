/*
 * Appends each value to History and returns History.Average() once History holds WindowSize items,
 * and DBNull before that; GetAt must run in index order.
 */
using System;

namespace Nevron.Chart.Functions
{
    //////////////////////////////////////////////////////////////////
	// SimpleMovingAverage
	//
    internal class SimpleMovingAverage : WindowedFunction 
    {
        public override object GetAt(int index)
        {
            object value = Arguments[0].GetAt(index);
            int count = History.Append(value);
            if (count < History.WindowSize)
                return System.DBNull.Value;

            return History.Average();
        }
    }
}
