/*
 * Leaf node that reads its values straight from an NDataSeries by index, and reports the series
 * count as its size and Vector as its type.
 */
namespace Nevron.Chart.Functions
{
	//////////////////////////////////////////////////////////////////
	// DataSeriesNode
	//
	internal class DataSeriesNode : INExpressionTreeNode
	{
		public void Reset()
		{
			CachedIndex = -1;
			CachedValue   = null;
		}

		public object GetAt(int index)
		{
			return Series.GetValueForIndex(index);
		}

		public int GetResultSize()
		{
			return Series.Count;
		}

		public ResultType ResultType
		{
			get{return ResultType.Vector;}
		}

		internal int CachedIndex;
		internal object CachedValue;
		internal NDataSeries Series;
	}
}
