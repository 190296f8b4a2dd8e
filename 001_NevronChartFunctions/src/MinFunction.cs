using System;

namespace Nevron.Chart.Functions
{
    //////////////////////////////////////////////////////////////////
	// MinFunction
	//
    internal class MinFunction : BlockFunction 
    {
		/// <summary>
		/// With one argument the minimum of the whole series is computed once; with more, the
		/// series is split into blocks.
		/// </summary>
		public override void Reset()
		{
			int count = Arguments[0].GetResultSize();

			if(Arguments.Count == 1)
				CachedValue = CalculateMin(0, count);
			else 
				WindowSize = ClampWindowSize(1, count);
		}

		public override object GetAt(int index)
		{
			if(Arguments.Count == 1)
				return CachedValue;
			else
				return CalculateMin(index * WindowSize, WindowSize);
		}

		private object CalculateMin(int start, int nCount)
		{
			INExpressionTreeNode node = Arguments[0];

			// absolute limits
			int end = start + nCount; // not inclusive

			int n = 0; // counts the values that are not NULL

			// Starts at MaxValue so the first non-null value always replaces it; n tells an
			// all-null block apart from real values.
			double sum = double.MaxValue; 

            object val;

			for(int i = start; i < end; i++)
			{
				val = node.GetAt(i);
				if(val != System.DBNull.Value)
				{
                    if ((double)val < sum)
                        sum = (double)val;
 
					n++;
				}
				// otherwise ignore it
			}

			// if all the values are NULL then return NULL
			if (n == 0)
				return System.DBNull.Value;

            return sum;
		}
    }
}
