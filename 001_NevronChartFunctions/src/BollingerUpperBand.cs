/*
 * Computes an upper band: the moving average of the first argument plus a multiplier times the
 * population standard deviation of the windowed values. The window size comes from the second
 * argument through the base Reset, and the multiplier is read once from the third. GetAt returns
 * DBNull until the window fills.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the upper Bollinger band.
	/// </summary>
	internal class BollingerUpperBand : WindowedFunction
	{
		#region Public Methods
		public override void Reset()
		{
			base.Reset();

			object objStdDev = Arguments[2].GetAt(0);
			if (objStdDev == DBNull.Value)
			{
				m_Deviations = 0.0;
				return;
			}

			m_Deviations = (double)objStdDev;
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
			double dStdDev = 0.0;
			int i;
			for (i = 0; i < nCount; i++)
			{
				value = History[i];

				dStdDev += Math.Pow((double)value - ma, 2);
			}

			// The sum of squares is divided by nCount rather than nCount - 1, giving the
			// population deviation. For example, values 1 and 3 with mean 2 give sqrt(2 / 2) = 1.
			double D2 = Math.Pow(dStdDev / nCount, 0.5);

			return ma + m_Deviations * D2;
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
		private double m_Deviations;
		#endregion
	}
}
