/*
 * Takes the difference of two vectors, smooths it twice in series with averages of the same
 * period, and sums the ratio of the first smoothed value to the second over a rolling window.
 * Reset reads the window size from the third argument and the period from the fourth, and builds
 * new smoothers each time.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the true strength index.
	/// </summary>
	internal class TrueStrengthIndex : VectorFunction
	{
		#region Public Methods
		public TrueStrengthIndex()
		{
			History = new RollingWindow();
		}
		public override void Reset()
		{
			object objResult = Arguments[2].GetAt(0);
			int nCount1 = 1;
			if (objResult != DBNull.Value)
			{
				nCount1 = Math.Max((int)(double)objResult, 1);
			}
			History.Init(nCount1);

			object objResult2 = Arguments[3].GetAt(0);
			int nCount2 = 1;
			if (objResult2 != DBNull.Value)
			{
				nCount2 = Math.Max((int)(double)objResult2, 1);
			}
			FirstSmoother = new SmoothingAverage(nCount2, false);
			SecondSmoother = new SmoothingAverage(nCount2, false);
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

			object ma = FirstSmoother.AddValue(val);
			// The second smoother is fed the output of the first, so a DBNull from the first flows
			// into it.
			object ma2 = SecondSmoother.AddValue(ma);

			object macd = DBNull.Value;
			// A missing value or a zero denominator makes that window entry DBNull instead of
			// infinity.
			if (ma != DBNull.Value && ma2 != DBNull.Value &&
					(double)ma2 != 0)
			{
				macd = (double)ma / (double)ma2;
			}

			int nCount = History.Append(macd);
			if (nCount < History.WindowSize)
			{
				return DBNull.Value;
			}

			return History.Sum();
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
		internal RollingWindow History;
		internal SmoothingAverage FirstSmoother;
		internal SmoothingAverage SecondSmoother;
		#endregion
	}
}
