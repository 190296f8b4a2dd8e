/*
 * Appends each value to History and returns DBNull while History holds fewer than WindowSize
 * items. Once it is full, it returns the current value as a percentage of History[0]; e.g. 50
 * there and 55 now give 110.
 */
using System;

namespace Nevron.Chart.Functions
{
    //////////////////////////////////////////////////////////////////
	// MomentumPercent
	//
    internal class MomentumPercent : WindowedFunction 
    {
        public override object GetAt(int index)
        {
            object value = Arguments[0].GetAt(index);
            int count = History.Append(value);
            if (count < History.WindowSize)
                return System.DBNull.Value;
            
            object first = History[0];

            if (value == System.DBNull.Value)
                return System.DBNull.Value;
            if (first == System.DBNull.Value)
                return System.DBNull.Value;
            // A zero at History[0] would mean dividing by zero, so DBNull is returned instead.
            if ((double)first == 0)
                return System.DBNull.Value;
            return 100 * ((double)value / (double)first);
        }
    }
}
