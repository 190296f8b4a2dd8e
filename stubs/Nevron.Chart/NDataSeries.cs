// Stand-in for the outside Nevron.Chart data series: an ordered list of values (boxed double or DBNull.Value).
using System.Collections;

namespace Nevron.Chart
{
	public enum DataSeriesType { Undefined }

	public partial class NDataSeries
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
		public void RemoveAt(int index) { m_Values.RemoveAt(index); }
		public void Clear() { m_Values.Clear(); }

		/// <summary>The value as a number; an empty cell, DBNull or text that is no number gives false.</summary>
		internal static bool TryGetDouble(object value, out double result)
		{
			System.IConvertible number = value as System.IConvertible;
			if (number != null && number.GetTypeCode() >= System.TypeCode.SByte && number.GetTypeCode() <= System.TypeCode.Decimal)
			{
				result = number.ToDouble(null);
				return true;
			}
			return double.TryParse(System.Convert.ToString(value), out result);
		}
	}
}
