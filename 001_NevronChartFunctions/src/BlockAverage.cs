/*
 * With one argument, Reset averages the whole vector once and GetAt returns that cached number.
 * With a window argument, Reset stores the clamped window W, and index i averages elements i*W to
 * i*W+W-1.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class BlockAverage : BlockFunction
	{
		public override void Reset()
		{
			int nSize = Arguments[0].GetResultSize();
			if(Arguments.Count == 1)
			{
				CachedValue = Average(0, nSize);
			}
			else
			{
				WindowSize = ClampWindowSize(1, nSize);
			}
		}
		public override object GetAt(int index)
		{
			if(Arguments.Count == 1)
			{
				return CachedValue;
			}
			return Average(index * WindowSize, WindowSize);
		}

		private object Average(int nStart, int nCount)
		{
			INExpressionTreeNode	node		= Arguments[0];
			int						nLimit		= nStart + nCount;
			int						nAvaible	= 0;
			double					sum			= 0;
			// DBNull elements are skipped and not counted, so values 2, DBNull, 4 average to 3; a
			// block with no values yields DBNull.
			for(int i = nStart; i < nLimit; i++)
			{
				object	value	= node.GetAt(i);
				if(value != DBNull.Value)
				{
					sum	+= (double)value;
					nAvaible++;
				}
			}
			if(nAvaible == 0)
			{
				return DBNull.Value;
			}
			return sum / nAvaible;
		}
	}
}
