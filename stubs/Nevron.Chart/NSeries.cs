// Stand-in for the outside Nevron.Chart series: line series that keep their values, style, tags and axes.
// A data point holds one value, under DataPointValue.X, which is the series value (the program stores its
// reading there); a point's x position is its XValues entry when that is a number, else its index.
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using Nevron.GraphicsCore;

namespace Nevron.Chart
{
	public partial class NSeriesBase
	{
		readonly HashSet<StandardAxis> m_Axes = new HashSet<StandardAxis> { StandardAxis.PrimaryY };

		public bool Visible { get; set; } = true;
		public string Name { get; set; } = "";
		public int Id { get; set; }
		public Hashtable Tags { get; } = new Hashtable();
		public NInteractivityStyle InteractivityStyle { get; set; } = new NInteractivityStyle();

		public void DisplayOnAxis(StandardAxis axis, bool display)
		{
			if (display)
				m_Axes.Add(axis);
			else
				m_Axes.Remove(axis);
		}

		/// <summary>The Y axis that scales the series: the secondary one when it is shown there alone.</summary>
		internal StandardAxis YAxis
		{
			get { return m_Axes.Contains(StandardAxis.SecondaryY) && !m_Axes.Contains(StandardAxis.PrimaryY) ? StandardAxis.SecondaryY : StandardAxis.PrimaryY; }
		}
	}

	public partial class NDataLabelStyle
	{
		public bool Visible { get; set; } = true;
	}

	public partial class NSeries : NSeriesBase
	{
		public NDataSeries Values { get; } = new NDataSeries();
		public NDataLabelStyle DataLabelStyle { get; set; } = new NDataLabelStyle();
		public NStrokeStyle BorderStyle { get; set; } = new NStrokeStyle();
		public NFillStyle FillStyle { get; set; } = new NColorFillStyle(System.Drawing.Color.Black);

		internal bool GetPoint(int index, out double x, out double y)
		{
			NXYScatterSeries xy = this as NXYScatterSeries;
			double parsed;
			x = xy != null && index < xy.XValues.Count && NDataSeries.TryGetDouble(xy.XValues.GetValueForIndex(index), out parsed) ? parsed : index;
			return NDataSeries.TryGetDouble(Values.GetValueForIndex(index), out y);
		}
	}

	public partial class NXYScatterSeries : NSeries
	{
		public NDataSeries XValues { get; } = new NDataSeries();
	}

	public partial class NXYZScatterSeries : NXYScatterSeries
	{
		public void ClearDataPoints()
		{
			Values.Clear();
			XValues.Clear();
		}

		public void AddDataPoint(NDataPoint point) { Values.Add(point[DataPointValue.X]); }

		public void RemoveDataPointAt(int index)
		{
			Values.RemoveAt(index);
			if (index < XValues.Count)
				XValues.RemoveAt(index);
		}

		public NDataPoint ComposeDataPoint(int index)
		{
			NDataPoint point = new NDataPoint();
			point[DataPointValue.X] = Values.GetValueForIndex(index);
			return point;
		}
	}

	public partial class NLineSeries : NXYZScatterSeries
	{
		public MultiLineMode MultiLineMode { get; set; }
	}

	public partial class NSeriesCollection : Collection<NSeriesBase>
	{
		public NSeriesBase Add(SeriesType type)
		{
			NSeriesBase series = new NLineSeries();
			Add(series);
			return series;
		}
	}

	public partial class NDataPoint
	{
		readonly Dictionary<DataPointValue, object> m_Values = new Dictionary<DataPointValue, object>();

		public object this[DataPointValue key]
		{
			get { object value; return m_Values.TryGetValue(key, out value) ? value : null; }
			set { m_Values[key] = value; }
		}
	}

	/// <summary>Data series filled together from the columns of a table, one field per series in the order added.</summary>
	public partial class NDataSeriesCollection
	{
		readonly List<NDataSeries> m_Series = new List<NDataSeries>();

		public void Add(NDataSeries series, DataSeriesMask mask) { m_Series.Add(series); }

		public void FillFromDataTable(DataTable table, string[] fields)
		{
			for (int i = 0; i < m_Series.Count && i < fields.Length; i++)
			{
				m_Series[i].Clear();
				foreach (DataRow row in table.Rows)
				{
					m_Series[i].Add(row[fields[i]]);
				}
			}
		}
	}

	public partial class NHitTestResult
	{
		public ChartElement ChartElement { get; set; }
		public NSeriesBase Series { get; set; }
	}
}
