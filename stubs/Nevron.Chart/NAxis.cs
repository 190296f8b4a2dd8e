// Stand-in for the outside Nevron.Chart axes: an axis keeps its title, labels, scale settings and cursors,
// works out its range from its custom limits or from the data, and maps values to the plot's pixels.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using Nevron.GraphicsCore;

namespace Nevron.Chart
{
	public partial class NAxisScaleDimension
	{
		public bool AutoLabels { get; set; } = true;
		public int NumberOfDataPointsBetweenLabels { get; set; } = 1;
		public int NumberOfDataPointsBetweenTicks { get; set; } = 1;
		public bool DisplayDataPointsBetweenTicks { get; set; }
		/// <summary>
		/// This stub draws no ticks, so tick settings have no effect.
		/// </summary>
		public int MinorTickCount { get; set; }
		public bool UseCustomMin { get; set; }
		public bool UseCustomMax { get; set; }
		public double CustomMin { get; set; }
		public double CustomMax { get; set; }
	}

	public partial class NDateTimeScale
	{
		public bool AutoLabels { get; set; } = true;
	}

	public partial class NRuler
	{
		public RulerPagingMode PagingMode { get; set; }
	}

	/// <summary>A value on an axis; ValueChanged is raised when SetValue (or a synchronising mouse action) changes it.</summary>
	public partial class NAxisCursor
	{
		double m_Value;

		public event EventHandler ValueChanged;
		public StandardAxis BeginEndAxis { get; set; }
		/// <summary>
		/// Kept but not applied in this stub: a cursor takes the exact value under the mouse and
		/// its line spans the whole plot, whatever BeginEndAxis says, unlike Nevron, which uses
		/// both.
		/// </summary>
		public AxisValueSnapMode AxisValueSnapMode { get; set; }
		public MouseAction SynchronizeOnMouseAction { get; set; }
		public double Value { get { return m_Value; } }

		public void SetValue(double value)
		{
			if (value == m_Value)
				return;
			m_Value = value;
			ValueChanged?.Invoke(this, EventArgs.Empty);
		}
	}

	public partial class NAxis
	{
		readonly Dictionary<ChartWallType, bool> m_MajorWalls = new Dictionary<ChartWallType, bool>();
		readonly Dictionary<ChartWallType, bool> m_MinorWalls = new Dictionary<ChartWallType, bool>();
		internal double Min, Max;

		internal NAxis(StandardAxis id)
		{
			Id = id;
		}

		internal StandardAxis Id { get; }
		internal bool IsX { get { return Id == StandardAxis.PrimaryX; } }
		public string Title { get; set; } = "";
		public bool Visible { get; set; } = true;
		public AxisScaleMode ScaleMode { get; set; }
		/// <summary>
		/// Stored only: this stub never scrolls an axis, unlike Nevron.
		/// </summary>
		public bool EnableAxisScrolling { get; set; }
		public NTextStyle TitleTextStyle { get; set; } = new NTextStyle();
		public NTextStyle TextStyle { get; set; } = new NTextStyle();
		public NAxisScaleDimension DimensionScale { get; } = new NAxisScaleDimension();
		public NDateTimeScale DateTimeScale { get; } = new NDateTimeScale();
		public NRuler Ruler { get; } = new NRuler();
		public Collection<NAxisCursor> Cursors { get; } = new Collection<NAxisCursor>();
		public List<string> Labels { get; } = new List<string>();

		/// <summary>
		/// Only whether some wall is set to true matters in this stub: any such wall turns on grid
		/// lines across the whole plot at the label positions, and the minor setting is kept but
		/// never drawn, whereas Nevron draws the grid on the walls named.
		/// </summary>
		public void SetMajorShowAtWall(ChartWallType wall, bool show) { m_MajorWalls[wall] = show; }
		public void SetMinorShowAtWall(ChartWallType wall, bool show) { m_MinorWalls[wall] = show; }
		internal bool ShowsMajorGrid { get { return m_MajorWalls.ContainsValue(true); } }

		/// <summary>Axis value of label i: from the minimum in steps of NumberOfDataPointsBetweenLabels.</summary>
		internal double LabelValue(int i) { return Min + i * DimensionScale.NumberOfDataPointsBetweenLabels; }

		/// <summary>The range: custom limits where set, else the data's; the X axis also spans all its labels.</summary>
		internal void UpdateRange(IEnumerable<NSeries> series)
		{
			double min = double.MaxValue, max = double.MinValue;
			foreach (NSeries s in series)
			{
				for (int i = 0; i < s.Values.Count; i++)
				{
					double x, y;
					if (!s.GetPoint(i, out x, out y))
						continue;
					min = Math.Min(min, IsX ? x : y);
					max = Math.Max(max, IsX ? x : y);
				}
			}
			if (min > max)
				min = max = 0;
			Min = DimensionScale.UseCustomMin ? DimensionScale.CustomMin : min;
			Max = DimensionScale.UseCustomMax ? DimensionScale.CustomMax : max;
			if (IsX && !DimensionScale.UseCustomMax && Labels.Count > 1)
				Max = Math.Max(Max, LabelValue(Labels.Count - 1));
			if (Max <= Min)
				Max = Min + 1;
		}

		internal float ToPixel(double value, RectangleF plot)
		{
			double f = (value - Min) / (Max - Min);
			return IsX ? (float)(plot.Left + f * plot.Width) : (float)(plot.Bottom - f * plot.Height);
		}

		internal double FromPixel(float x, float y, RectangleF plot)
		{
			double f = IsX ? (x - plot.Left) / plot.Width : (plot.Bottom - y) / plot.Height;
			return Min + f * (Max - Min);
		}

		internal void Paint(Graphics g, RectangleF plot, bool showCursors)
		{
			if (ShowsMajorGrid)
			{
				for (int i = 0; i < Labels.Count; i++)
				{
					float p = ToPixel(LabelValue(i), plot);
					if (IsX)
						g.DrawLine(Pens.Gainsboro, p, plot.Top, p, plot.Bottom);
					else
						g.DrawLine(Pens.Gainsboro, plot.Left, p, plot.Right, p);
				}
			}
			if (showCursors)
			{
				using (Pen pen = new Pen(Color.Red) { DashStyle = System.Drawing.Drawing2D.DashStyle.Dash })
				{
					foreach (NAxisCursor cursor in Cursors)
					{
						float p = ToPixel(cursor.Value, plot);
						if (IsX)
							g.DrawLine(pen, p, plot.Top, p, plot.Bottom);
						else
							g.DrawLine(pen, plot.Left, p, plot.Right, p);
					}
				}
			}
			if (!Visible)
				return;
			using (Font font = TextStyle.FontStyle.CreateFont())
			using (Brush brush = TextStyle.FillStyle.CreateBrush(plot))
			{
				for (int i = 0; i < Labels.Count; i++)
				{
					double value = LabelValue(i);
					if (value < Min - 1e-9 || value > Max + 1e-9)
						continue;
					float p = ToPixel(value, plot);
					SizeF size = g.MeasureString(Labels[i], font);
					if (IsX)
						g.DrawString(Labels[i], font, brush, p - size.Width / 2, plot.Bottom + 4);
					else if (Id == StandardAxis.PrimaryY)
						g.DrawString(Labels[i], font, brush, plot.Left - 4 - size.Width, p - size.Height / 2);
					else
						g.DrawString(Labels[i], font, brush, plot.Right + 4, p - size.Height / 2);
				}
			}
			// The title is centred on the axis line's midpoint moved by TitleTextStyle.Offset (pixels).
			PointF at = IsX ? new PointF(plot.Left + plot.Width / 2, plot.Bottom) : new PointF(Id == StandardAxis.PrimaryY ? plot.Left : plot.Right, plot.Top + plot.Height / 2);
			at.X += TitleTextStyle.Offset.X.ToPixels(plot.Width);
			at.Y += TitleTextStyle.Offset.Y.ToPixels(plot.Height);
			NChartDocument.DrawText(g, Title, TitleTextStyle, at, ContentAlignment.MiddleCenter, !IsX);
		}
	}
}
