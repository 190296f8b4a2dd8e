/*
 * Feeds argument 1 into a high window and argument 2 into a low window, both with a period from
 * argument 3. It then places argument 0 within the window range as a percentage: maximum 20,
 * minimum 10 and argument 0 at 15 give 50.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class StochasticOscillator : HighLowFunction
	{
		private RollingWindow	m_objHighWindow;
		private RollingWindow	m_objLowWindow;

		public StochasticOscillator()
		{
			m_objHighWindow		= new RollingWindow();
			m_objLowWindow		= new RollingWindow();
		}
		
		public override void Reset()
		{
			int		nPeriod	= 1;
			object	o		= Arguments[3].GetAt(0);
			if(o != DBNull.Value)
			{
				nPeriod	= (int)(double)o;
				nPeriod = Math.Max(1, nPeriod);
			}
			m_objHighWindow.Init(nPeriod);
			m_objLowWindow.Init(nPeriod);
		}
		
		public override object GetAt(int index)
		{
			object	o1 = Arguments[0].GetAt(index);
			object	o2 = Arguments[1].GetAt(index);
			object	o3 = Arguments[2].GetAt(index);
			// Both windows take a value at every index, including DBNull, before the readiness
			// test.
			int		x1 = m_objHighWindow.Append(o2);
			int		x2 = m_objLowWindow.Append(o3);
			if(x1 < m_objHighWindow.WindowSize || x2 < m_objLowWindow.WindowSize)
			{
				return DBNull.Value;
			}
			o2 = m_objHighWindow.Maximum();
			if(o2 == DBNull.Value)
			{
				return DBNull.Value;
			}
			o3 = m_objLowWindow.Minimum();
			if(o3 == DBNull.Value)
			{
				return DBNull.Value;
			}
			double range = (double)o2 - (double)o3;
			// A flat range would divide by zero, so it yields DBNull.
			if(range == 0)
			{
				return DBNull.Value;
			}
			return 100 * (((double)o1 - (double)o3) / range);
		}
	}
}
