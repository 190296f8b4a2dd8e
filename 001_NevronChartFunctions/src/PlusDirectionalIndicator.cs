/*
 * Computes a plus directional indicator. Each call compares the current inputs with those saved
 * from the previous index and keeps the upward move only when it exceeds the downward move. It
 * smooths that move and a range with factor 1/period. Results are DBNull until period values have
 * been smoothed, then 100 times the smoothed move over the smoothed range, so GetAt needs
 * increasing indices after Reset.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the plus directional indicator.
	/// </summary>
	internal class PlusDirectionalIndicator : HighLowFunction
	{

		#region Public Methods
		public override void Reset()
		{
			m_PrevArg0 = DBNull.Value;
			m_PrevArg1 = DBNull.Value;
			m_PrevArg2 = DBNull.Value;
			m_SmoothedMovement = DBNull.Value;
			m_SmoothedRange = DBNull.Value;

			object objPeriod = Arguments[3].GetAt(0);
			if (objPeriod == DBNull.Value)
			{
				m_Period = 1;
			}
			else
			{
				m_Period = Math.Max(1, (int)(double)objPeriod);
			}

			m_Factor = 1.0 / m_Period;
			m_Count = 0;
		}
		public override object GetAt(int index)
		{
			object lastClose = m_PrevArg1;
			object lastHigh = m_PrevArg2;
			object lastLow = m_PrevArg0;

			object nextOpen = Arguments[1].GetAt(index);
			object nextHigh = Arguments[2].GetAt(index);

			// The first argument is stored without being checked here; it is read as lastLow on
			// the next call.
			m_PrevArg0 = Arguments[0].GetAt(index);
			m_PrevArg1 = nextOpen;
			m_PrevArg2 = nextHigh;

			if (lastLow == DBNull.Value ||
					lastClose == DBNull.Value ||
					lastHigh == DBNull.Value ||
					nextOpen == DBNull.Value ||
					nextHigh == DBNull.Value)
			{
				return DBNull.Value;
			}

			double fBullForce;
			double k;
			{
				double x1 = (double)nextOpen - (double)lastClose;
				double x2 = (double)lastHigh - (double)nextHigh;
				if (x1 < 0.0)
				{
					x1 = 0.0;
				}
				if (x2 < 0.0)
				{
					x2 = 0.0;
				}
				// A tie goes to the downward side, so equal moves give an upward move of 0; for
				// example, x1 = 2 and x2 = 2 give 0.
				if (x2 >= x1)
				{
					x1 = 0.0;
				}

				fBullForce = x1;

				k = FunctionBase.MaxDeviation((double)lastLow, (double)nextOpen, (double)nextHigh);
				if (m_SmoothedMovement != DBNull.Value)
				{
					fBullForce = fBullForce * m_Factor + (double)m_SmoothedMovement * (1.0 - m_Factor);
					k = k * m_Factor + (double)m_SmoothedRange * (1.0 - m_Factor);
				}
				m_SmoothedMovement = fBullForce;
				m_SmoothedRange = k;
			}

			if (++m_Count < m_Period)
			{
				return DBNull.Value;
			}

			// A zero smoothed range gives 0 instead of a division by zero.
			return (k == 0.0) ? 0.0 : (100.0 * fBullForce / k);
		}
		#endregion

		#region Private Fields
		private object m_PrevArg0;
		private object m_PrevArg1;
		private object m_PrevArg2;
		private object m_SmoothedMovement;
		private object m_SmoothedRange;
		private double m_Factor;

		private int m_Period;
		private int m_Count;
		#endregion
	}
}
