/*
 * Computes a directional movement index from the first three arguments. The values from the
 * previous index are kept in the m_PrevArg fields, so GetAt must run in increasing index order
 * after Reset. Each call keeps only the larger of an upward and a downward move. It smooths both
 * moves and a range with factor 1/period, then returns 100 * |plus - minus| / (plus + minus) once
 * period values have been smoothed.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the directional movement index.
	/// </summary>
	internal class DirectionalMovementIndex : HighLowFunction
	{

		#region Public Methods
		public override void Reset()
		{
			m_PrevArg0 = DBNull.Value;
			m_PrevArg1 = DBNull.Value;
			m_PrevArg2 = DBNull.Value;
			m_SmoothedPlus = DBNull.Value;
			m_SmoothedMinus = DBNull.Value;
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
			// These are the values saved on the previous call: m_PrevArg1 is read as lastClose,
			// m_PrevArg2 as lastHigh and m_PrevArg0 as lastLow. The first call after Reset sees
			// DBNull and returns DBNull.
			object lastClose = m_PrevArg1;
			object lastHigh = m_PrevArg2;
			object lastLow = m_PrevArg0;

			object nextClose = Arguments[0].GetAt(index);
			object nextOpen = Arguments[1].GetAt(index);
			object nextHigh = Arguments[2].GetAt(index);

			m_PrevArg0 = nextClose;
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
			double fBearForce;
			double k;

			double x1 = (double)nextOpen - (double)lastClose;
			if (x1 < 0.0)
			{
				x1 = 0.0;
			}

			double x2 = (double)lastHigh - (double)nextHigh;
			if (x2 < 0.0)
			{
				x2 = 0.0;
			}

			// x0 keeps the original x1, so both comparisons use the unclipped values. On a tie
			// both moves are zeroed; for example, 2 and 2 give 0 and 0.
			double x0 = x1;

			if (x2 >= x0)
			{
				x1 = 0.0;
			}
			if (x0 >= x2)
			{
				x2 = 0.0;
			}

			fBullForce = x1;
			fBearForce = x2;

			k = FunctionBase.MaxDeviation((double)lastLow, (double)nextOpen, (double)nextHigh);
			if (m_SmoothedRange != DBNull.Value)
			{
				// Example with period 4 (factor 0.25): a previous smoothed value of 2 and a new
				// move of 6 give 0.25*6 + 0.75*2 = 3.
				fBullForce = fBullForce * m_Factor + (double)m_SmoothedPlus * (1.0 - m_Factor);
				fBearForce = fBearForce * m_Factor + (double)m_SmoothedMinus * (1.0 - m_Factor);

				k = k * m_Factor + (double)m_SmoothedRange * (1.0 - m_Factor);
			}
			m_SmoothedPlus = fBullForce;
			m_SmoothedMinus = fBearForce;
			m_SmoothedRange = k;

			if (++m_Count < m_Period)
			{
				return DBNull.Value;
			}

			double fNetForce1;
			double fNetForce2;

			if (k != 0)
			{
				fNetForce1 = fBullForce / k;
				fNetForce2 = fBearForce / k;
			}
			else
			{
				fNetForce1 = 0.0;
				fNetForce2 = 0.0;
			}

			double dSum = fNetForce1 + fNetForce2;
			// When both normalized moves are 0, the result is 0 instead of a division by zero.
			if (dSum == 0)
			{
				return dSum;
			}

			return 100 * (Math.Abs(fNetForce1 - fNetForce2) / dSum);
		}
		#endregion

		#region Private Fields
		private object m_PrevArg0;
		private object m_PrevArg1;
		private object m_PrevArg2;
		private object m_SmoothedPlus;
		private object m_SmoothedMinus;
		private object m_SmoothedRange;
		private double m_Factor;

		private int m_Period;
		private int m_Count;
		#endregion
	}
}
