/*
 * Tracks the average gain and loss of argument 0 over a period taken from argument 1. Index 0 has
 * no previous value; moves from index 1 up to the period are summed, then divided by the period.
 * Later moves are blended in with weight 1/period. Because the logic keys on index, GetAt must run
 * from index 0 upward after Reset.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class RelativeStrengthIndex : VectorFunction
	{
		public RelativeStrengthIndex()
		{
		}
		
		public override void Reset()
		{
			object	o	= Arguments[1].GetAt(0);
			// The period is truncated but not clamped; DBNull gives 1.
			m_nPeriod		= (o == DBNull.Value) ? 1 : (int)(double)o;
			m_dAverageGain	= 0;
			m_dAverageLoss	= 0;
			m_objPrevious	= DBNull.Value;
		}
		
		public override object GetAt(int index)
		{
			object	tn		= Arguments[0].GetAt(index);
			object	tn1		= m_objPrevious;
			// The current value is stored before the null test, so a DBNull also makes the next
			// index DBNull.
			m_objPrevious	= tn;
			if(tn == DBNull.Value || tn1 == DBNull.Value )
			{
				return DBNull.Value;
			}

			double	x		= (double)tn - (double)tn1;
			if(index < m_nPeriod)
			{
				if(x > 0)
				{
					m_dAverageGain += x;
				}
				else
				{
					m_dAverageLoss -= x;
				}
				return DBNull.Value;
			}

			if(index == m_nPeriod)
			{
				if(x > 0)
				{
					m_dAverageGain += x;
				}
				else
				{
					m_dAverageLoss -= x;
				}
				m_dAverageGain	/= m_nPeriod;
				m_dAverageLoss	/= m_nPeriod;
			}
			else
			{
				if(x > 0)
				{
					m_dAverageGain	= (m_dAverageGain * (m_nPeriod - 1d) + x) / m_nPeriod;
					m_dAverageLoss	= (m_dAverageLoss * (m_nPeriod - 1d)) / m_nPeriod;
				}
				else
				{
					m_dAverageGain	= (m_dAverageGain * (m_nPeriod - 1d)) / m_nPeriod;
					m_dAverageLoss	= (m_dAverageLoss * (m_nPeriod - 1d) - x) / m_nPeriod;
				}
			}

			if(m_dAverageLoss == 0)
			{
				return (m_dAverageGain == 0) ? 50d : 100d;
			}
			// Example with period 2 and values 10, 12, 11: average gain 1 and loss 0.5 give 100 -
			// 100 / 3, about 66.67.
			return 100d - (100d / (1d + m_dAverageGain / m_dAverageLoss));
		}
		
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Number);
		}

		private int			m_nPeriod;
		private object		m_objPrevious;
		private double		m_dAverageGain;
		private double		m_dAverageLoss;
	}
}
