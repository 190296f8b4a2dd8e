/*
 * Sums the whole vector once into CachedValue when there is one argument. With a window argument
 * it sums consecutive blocks of the clamped window W instead, and block i covers elements i*W to
 * i*W+W-1.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class BlockSum	: BlockFunction
	{
		public override void Reset()
		{
			int nSize = Arguments[0].GetResultSize();
			if(Arguments.Count == 1)
			{
				CachedValue = SumRange(0, nSize);
			}
			else
			{
				WindowSize = ClampWindowSize(1, nSize);
			}
		}
		public override object GetAt(int index)
		{
			if (Arguments.Count == 1)
			{
				return CachedValue;
			}
			return SumRange(index * WindowSize, WindowSize);
		}

		private object SumRange(int nStart, int nCount)
		{
			INExpressionTreeNode node = Arguments[0];
			int limit = nStart + nCount;
			int available = 0;
			double sum = 0;
			for (int i = nStart; i < limit; i++)
			{
				object value = node.GetAt(i);
				if (value != DBNull.Value)
				{
					sum += (double) value;
					available++;
				}
			}
			// Skipped DBNull elements do not count, so a block that is all DBNull yields DBNull
			// rather than 0.
			if (available == 0)
			{
				return DBNull.Value;
			}
			return sum;
		}
	}
}
