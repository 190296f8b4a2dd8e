/*
 * Computes the covariance of the first two argument series, either once over their whole common
 * length or, when more arguments are present, for each block of WindowSize items. Reset must run
 * before GetAt, because it fills CachedValue or WindowSize, which GetAt then reads.
 */
using System.Collections;

namespace Nevron.Chart.Functions
{
	//////////////////////////////////////////////////////////////////
	// CovarianceFunction
	//
	internal class CovarianceFunction : RollingCovariance
    {
		public override void Reset()
		{
			int size0 = Arguments[0].GetResultSize();
			int size1 = Arguments[1].GetResultSize();

			// Taking the shorter length keeps every index read from both series in range.
			int size = System.Math.Min(size0, size1);

			if(Arguments.Count == 2)
				CachedValue = CalculateCovariance(0, size);
			else
				WindowSize = ClampWindowSize(2, size);
		}

		public override object GetAt(int index)
		{
			if(Arguments.Count == 2)
				return CachedValue;
			else
				return CalculateCovariance(index * WindowSize, WindowSize);
		}

		private object CalculateCovariance(int start, int nCount)
		{
			INExpressionTreeNode first = Arguments[0];
			INExpressionTreeNode second = Arguments[1];

			int end = start + nCount;

            values1.Clear();
            values1.Capacity = nCount;

            values2.Clear();
            values2.Capacity = nCount;

            object value1, value2;
            // A pair is kept only when both values are present, so values1 and values2 stay
            // aligned by position and have equal counts.
            for (int i = start; i < end; i++)
			{
				value1 = first.GetAt(i);
				value2 = second.GetAt(i);
                if (value1 != System.DBNull.Value 
                    && value2 != System.DBNull.Value)
				{
                    values1.Add(value1);
					values2.Add(value2);
				}
			}

            int count = values1.Count;

            if (count == 0)
				return System.DBNull.Value;

            double mean1 = RollingCovariance.Sum(values1) / count;
            double mean2 = RollingCovariance.Sum(values2) / count;

            return RollingCovariance.Covariance(values1, values2, mean1, mean2);
        }

        private System.Collections.ArrayList values1 = new System.Collections.ArrayList();
        private System.Collections.ArrayList values2 = new System.Collections.ArrayList();
    }
}
