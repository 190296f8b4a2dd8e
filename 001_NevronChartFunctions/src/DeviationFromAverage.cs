/*
 * Subtracts from each value the mean of the older entries in a rolling window, leaving out the
 * newest Offset entries. Reset derives both the window size and Offset from the period argument.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the deviation of a value from a displaced average of the preceding values.
	/// </summary>
	internal class DeviationFromAverage : VectorFunction
	{
		#region Public Methods
		public DeviationFromAverage()
		{
			History = new RollingWindow();
		}
		public override void Reset()
		{
			object objResult = Arguments[1].GetAt(0);
			if (objResult == DBNull.Value)
			{
				History.Init(2);
				Offset = 1;
				return;
			}

			// A period n gives Offset n/2 + 1 and a window of n + Offset. For example, n = 4 gives
			// Offset 3, a window of 7, and a mean over the first 4 entries.
			int nCount = Math.Max((int)(double)objResult, 1);
			Offset = nCount / 2 + 1;
			History.Init(nCount + Offset);
		}
		public override object GetAt(int index)
		{
			object value = Arguments[0].GetAt(index);

			int nCount = History.Append(value);
			if (nCount < History.WindowSize)
			{
				return DBNull.Value;
			}

			if (value == DBNull.Value)
			{
				return DBNull.Value;
			}

			double m = 0;
			int nIterCount = History.WindowSize - Offset;
			for (int i = 0; i < nIterCount; i++)
			{
				object objElement = History[i];
				if (objElement != DBNull.Value)
				{
					m += (double)objElement;
				}
			}

			// DBNull entries add nothing to the sum but still count in the divisor.
			m /= nIterCount;

			return (double)value - m;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Number);
		}
		#endregion

		#region Fields
		internal int Offset;
		internal RollingWindow History;
		#endregion
	}
}
