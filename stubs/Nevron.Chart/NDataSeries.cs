// Stand-in for the outside Nevron.Chart data series: an ordered list of values (boxed double or DBNull.Value).
using System.Collections;

namespace Nevron.Chart
{
	public enum DataSeriesType { Undefined }

	public class NDataSeries
	{
		readonly ArrayList m_Values = new ArrayList();

		public NDataSeries()
		{
		}

		public NDataSeries(DataSeriesType type, string name)
		{
			Type = type;
			Name = name;
		}

		public DataSeriesType Type { get; }
		public string Name { get; set; }
		public int Count { get { return m_Values.Count; } }
		public Nevron.Utility.INValueFormatter ValueFormatter { get; set; }

		public object GetValueForIndex(int index) { return m_Values[index]; }
		public void Add(object value) { m_Values.Add(value); }
	}
}
