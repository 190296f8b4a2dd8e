/*
 * Shifts the moving average of the first argument by a percentage that Reset reads once from the
 * third argument, using 1 when it is missing. Results are DBNull until the window fills.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the percentage envelope of the moving average.
	/// </summary>
	internal class PercentageEnvelope : WindowedFunction
	{
		#region Public Methods
		public override void Reset()
		{
			base.Reset();
			object objPercent = Arguments[2].GetAt(0);
			if (objPercent == DBNull.Value)
			{
				m_Percent = 1.0;
				return;
			}

			m_Percent = (double)objPercent;
		}
		public override object GetAt(int index)
		{
			object value = Arguments[0].GetAt(index);

			int nCount = History.Append(value);
			if (nCount < History.WindowSize)
			{
				return DBNull.Value;
			}

			value = History.Average();
			if (value == DBNull.Value)
			{
				return DBNull.Value;
			}
			double ma = (double)value;

			// Example: an average of 200 and a percent of 5 give 200 + 200*5/100 = 210; a negative
			// percent shifts the average down.
			return ma + ma * m_Percent / 100;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(3);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Number);
			CheckArgumentType(2, ResultType.Number);
		}
		#endregion

		#region Fields
		private double m_Percent;
		#endregion
	}
}
