/*
 * Computes the percent change of a smoothed difference between two vectors, relative to its value
 * lookback steps earlier. Reset sizes History to lookback + 1 and builds a new SmoothingAverage
 * from the period, so each pass starts from empty state. GetAt must then run in index order.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the percent change of a smoothed difference over a lookback period.
	/// </summary>
	internal class PercentChange : VectorFunction
	{
		#region Public Methods
		public PercentChange()
		{
			History = new RollingWindow();
		}
		public override void Reset()
		{
			object lookback = Arguments[2].GetAt(0);
			int lookbackCount = 1;
			if (lookback != DBNull.Value)
			{
				lookbackCount = Math.Max((int)(double)lookback, 1);
			}
			// Holding lookback + 1 entries makes History[0] the smoothed value exactly lookback
			// steps before the newest one.
			History.Init(lookbackCount + 1);

			object period = Arguments[3].GetAt(0);
			int periodCount = 1;
			if (period != DBNull.Value)
			{
				periodCount = Math.Max((int)(double)period, 1);
			}
			Smoother = new SmoothingAverage(periodCount, false);
		}
		public override object GetAt(int index)
		{
			object value1 = Arguments[0].GetAt(index);
			object value2 = Arguments[1].GetAt(index);

			object val = DBNull.Value;
			if (value1 != DBNull.Value && value2 != DBNull.Value)
			{
				val = (double)value1 - (double)value2;
			}
			object result = Smoother.AddValue(val);
			int count = History.Append(result);

			object final = DBNull.Value;
			object prevCrossingValue = History[0];
			if (count == History.WindowSize && result != DBNull.Value && prevCrossingValue != DBNull.Value)
			{
				double t = (double)prevCrossingValue;
				// A zero earlier value leaves the result DBNull. For example, with lookback 1, the
				// values 2 then 3 give 100*(3 - 2)/2 = 50.
				if (t != 0)
				{
					final = 100.0 * ((double)result - t) / t;
				}
			}

			return final;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(4);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Vector);
			CheckArgumentType(2, ResultType.Number);
			CheckArgumentType(3, ResultType.Number);
		}
		public override int GetResultSize()
		{
			return GetMinSize(0, 1);
		}
		#endregion

		#region Fields
		internal SmoothingAverage Smoother;
		internal RollingWindow History;
		#endregion
	}
}
