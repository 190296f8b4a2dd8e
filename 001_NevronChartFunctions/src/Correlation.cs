/*
 * Computes the Pearson correlation of two series. With two arguments, Reset computes it once over
 * their common length and caches it, so every GetAt returns that one value. With a third argument,
 * Reset sets WindowSize and GetAt maps result index i to block i of consecutive, non-overlapping
 * values. Pairs where either value is DBNull are dropped before computing.
 */
using System;
using System.Collections;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Implements the correlation of two series. 
	/// </summary>
	internal class Correlation : RollingCovariance
	{
		#region Fields
		private ArrayList m_Values1 = new ArrayList();
		private ArrayList m_Values2 = new ArrayList();
		#endregion

		#region Public Methods
		public override void Reset()
		{
			int nValues1 = Arguments[0].GetResultSize();
			int nValues2 = Arguments[1].GetResultSize();
			int nSize = Math.Min(nValues1, nValues2);
			if (Arguments.Count == 2)
			{
				CachedValue = ComputeRange(0, nSize);
				return;
			}
			WindowSize = ClampWindowSize(2, nSize);
		}
		public override object GetAt(int index)
		{
			if (Arguments.Count == 2)
			{
				return CachedValue;
			}

			// Block i covers source indices from i*WindowSize up to, but not including,
			// (i+1)*WindowSize. For example, WindowSize 5 and index 2 read indices 10 to 14.
			return ComputeRange(index * WindowSize, WindowSize);
		}
		private object ComputeRange(int start, int nCount)
		{
			INExpressionTreeNode arg1 = Arguments[0];
			INExpressionTreeNode arg2 = Arguments[1];
			int end = start + nCount;
			// Both lists are reused between calls, so they are cleared first. They stay aligned
			// because a pair is added whole or not at all.
			m_Values1.Clear();
			m_Values1.Capacity = nCount;
			m_Values2.Clear();
			m_Values2.Capacity = nCount;
			for (int i = start; i < end; i++)
			{
				object v1 = arg1.GetAt(i);
				object v2 = arg2.GetAt(i);
				if (v1 != DBNull.Value && v2 != DBNull.Value)
				{
					m_Values1.Add(v1);
					m_Values2.Add(v2);
				}
			}

			int nValidValues = m_Values1.Count;
			if (nValidValues == 0)
			{
				return DBNull.Value;
			}

			return ComputeCorrelation(m_Values1, m_Values2, nValidValues);
		}
		internal static double ComputeCorrelation(ArrayList values1, ArrayList values2, int count)
		{
			double dMean1 = RollingCovariance.Sum(values1) / count;
			double dMean2 = RollingCovariance.Sum(values2) / count;

			// Covariance
			double dCovariance = RollingCovariance.Covariance(values1, values2, dMean1, dMean2);

			// D1*D2
			double dVariance1 = 0.0;
			double dVariance2 = 0.0;
			for (int i = 0; i < count; i++)
			{
				double val = (double)values1[i];
				dVariance1 += (val - dMean1) * (val - dMean1);
				val = (double)values2[i];
				dVariance2 += (val - dMean2) * (val - dMean2);
			}

			dVariance1 /= count;
			dVariance2 /= count;

			// sd1 * sd2
			double dDeviations = Math.Sqrt(dVariance1 * dVariance2);
			// Zero spread in either series gives 0 instead of a division by zero.
			if (dDeviations == 0)
			{
				return 0.0;
			}

			return dCovariance / dDeviations;
		}
		#endregion
	}
}
