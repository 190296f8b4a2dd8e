// Stand-in for the outside Nevron.Chart panels: the chart (plot area, axes, series, walls, projection), the
// text labels and the legend that a chart document holds, and how each draws itself.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using Nevron.GraphicsCore;

namespace Nevron.Chart
{
	public partial class NPanel
	{
	}

	/// <summary>The panels of one kind within a document's panel list.</summary>
	public partial class NPanelView<T> where T : NPanel
	{
		protected readonly List<NPanel> m_Panels;

		internal NPanelView(List<NPanel> panels)
		{
			m_Panels = panels;
		}

		public T this[int index] { get { return m_Panels.OfType<T>().ElementAt(index); } }
		public int Count { get { return m_Panels.OfType<T>().Count(); } }
		public void Clear() { m_Panels.RemoveAll(p => p is T); }
	}

	public partial class NLabelCollection : NPanelView<NLabel>
	{
		internal NLabelCollection(List<NPanel> panels) : base(panels)
		{
		}

		public NLabel AddHeader(string text)
		{
			NLabel label = new NLabel { Text = text, Location = new NPointL(new NLength(50, NRelativeUnit.ParentPercentage), new NLength(2, NRelativeUnit.ParentPercentage)) };
			m_Panels.Add(label);
			return label;
		}
	}

	public partial class NLabel : NPanel
	{
		public string Text { get; set; } = "";
		public NTextStyle TextStyle { get; set; } = new NTextStyle();
		public ContentAlignment ContentAlignment { get; set; } = ContentAlignment.MiddleCenter;
		public NPointL Location { get; set; }

		internal void Paint(Graphics g, RectangleF bounds)
		{
			PointF at = new PointF(bounds.X + Location.X.ToPixels(bounds.Width), bounds.Y + Location.Y.ToPixels(bounds.Height));
			NChartDocument.DrawText(g, Text, TextStyle, at, ContentAlignment, false);
		}
	}

	/// <summary>Lists the visible series of the charts shown on it, each with its line colour and name.</summary>
	public partial class NLegend : NPanel
	{
		PredefinedLegendStyle m_Style;

		/// <summary>
		/// Kept but not read in this stub: the legend lists the visible series of each chart whose
		/// DisplayOnLegend is this legend.
		/// </summary>
		public LegendMode Mode { get; set; }
		/// <summary>
		/// This stub tells only Right apart, as a column near the right edge; any other style gives
		/// one row near the bottom, unlike Nevron, which places the legend by its style.
		/// </summary>
		public void SetPredefinedLegendStyle(PredefinedLegendStyle style) { m_Style = style; }

		internal void Paint(Graphics g, RectangleF bounds, IEnumerable<NChart> charts)
		{
			List<NSeries> entries = charts.Where(c => c.DisplayOnLegend == this).SelectMany(c => c.Series.OfType<NSeries>()).Where(s => s.Visible).ToList();
			if (entries.Count == 0)
				return;
			using (Font font = new Font("Arial", 8))
			{
				float h = font.GetHeight(g) + 2, w = entries.Max(s => g.MeasureString(s.Name, font).Width) + 24;
				bool right = m_Style == PredefinedLegendStyle.Right;
				float x = right ? bounds.Right - w - 4 : bounds.Left + bounds.Width * 0.1f;
				float y = right ? bounds.Top + bounds.Height * 0.1f : bounds.Bottom - h - 4;
				foreach (NSeries s in entries)
				{
					using (Pen pen = new Pen(s.BorderStyle.Color, 2))
						g.DrawLine(pen, x, y + h / 2, x + 16, y + h / 2);
					g.DrawString(s.Name, font, Brushes.Black, x + 20, y);
					if (right)
						y += h;
					else
						x += g.MeasureString(s.Name, font).Width + 28;
				}
			}
		}
	}

	public partial class NProjection
	{
		/// <summary>
		/// Stored only: this stub draws each chart flat in 2D, so zoom and predefined projections
		/// change nothing, unlike Nevron's projected charts.
		/// </summary>
		public float Zoom { get; set; } = 100;
		public PredefinedProjection PredefinedProjection { get; private set; }
		public void SetPredefinedProjection(PredefinedProjection projection) { PredefinedProjection = projection; }
	}

	public partial class NChartWall
	{
		/// <summary>
		/// Stored only: this stub draws the plot border as a one-pixel gray rectangle whatever the
		/// wall width.
		/// </summary>
		public float Width { get; set; } = 1;
	}

	public partial class NRangeSelection
	{
	}

	public partial class NChart : NPanel
	{
		readonly Dictionary<StandardAxis, NAxis> m_Axes = new Dictionary<StandardAxis, NAxis>();
		readonly Dictionary<ChartWallType, NChartWall> m_Walls = new Dictionary<ChartWallType, NChartWall>();
		internal RectangleF PlotBounds;

		public NSeriesCollection Series { get; } = new NSeriesCollection();
		public NProjection Projection { get; } = new NProjection();
		public List<NRangeSelection> RangeSelections { get; } = new List<NRangeSelection>();
		public BoundsMode BoundsMode { get; set; }
		public NPointL Location { get; set; } = new NPointL(new NLength(10, NRelativeUnit.ParentPercentage), new NLength(10, NRelativeUnit.ParentPercentage));
		public NSizeL Size { get; set; } = new NSizeL(new NLength(80, NRelativeUnit.ParentPercentage), new NLength(80, NRelativeUnit.ParentPercentage));
		public NLegend DisplayOnLegend { get; set; }

		public NAxis Axis(StandardAxis axis)
		{
			NAxis result;
			if (!m_Axes.TryGetValue(axis, out result))
				m_Axes[axis] = result = new NAxis(axis);
			return result;
		}

		public NChartWall Wall(ChartWallType wall)
		{
			NChartWall result;
			if (!m_Walls.TryGetValue(wall, out result))
				m_Walls[wall] = result = new NChartWall();
			return result;
		}

		internal IEnumerable<NAxis> PlotAxes { get { return new[] { Axis(StandardAxis.PrimaryX), Axis(StandardAxis.PrimaryY), Axis(StandardAxis.SecondaryY) }; } }

		/// <summary>Places the plot area (Location and Size within the bounds) and sets the axis ranges.</summary>
		internal void Arrange(RectangleF bounds)
		{
			PlotBounds = new RectangleF(bounds.X + Location.X.ToPixels(bounds.Width), bounds.Y + Location.Y.ToPixels(bounds.Height), Size.Width.ToPixels(bounds.Width), Size.Height.ToPixels(bounds.Height));
			List<NSeries> series = Series.OfType<NSeries>().Where(s => s.Visible).ToList();
			Axis(StandardAxis.PrimaryX).UpdateRange(series);
			Axis(StandardAxis.PrimaryY).UpdateRange(series.Where(s => s.YAxis == StandardAxis.PrimaryY));
			Axis(StandardAxis.SecondaryY).UpdateRange(series.Where(s => s.YAxis == StandardAxis.SecondaryY));
		}

		internal void Paint(Graphics g, RectangleF bounds, bool showCursors)
		{
			Arrange(bounds);
			RectangleF plot = PlotBounds;
			g.FillRectangle(Brushes.White, plot);
			foreach (NAxis axis in PlotAxes)
				axis.Paint(g, plot, showCursors);
			GraphicsState state = g.Save();
			g.IntersectClip(plot);
			foreach (NSeries s in Series.OfType<NSeries>().Where(s => s.Visible))
				PaintSeries(g, s, Axis(StandardAxis.PrimaryX), Axis(s.YAxis), plot);
			g.Restore(state);
			g.DrawRectangle(Pens.Gray, plot.X, plot.Y, plot.Width, plot.Height);
		}

		/// <summary>Joins the series' numeric points with lines; a gap (no number) breaks the line.</summary>
		static void PaintSeries(Graphics g, NSeries s, NAxis xAxis, NAxis yAxis, RectangleF plot)
		{
			List<PointF> run = new List<PointF>();
			using (Pen pen = new Pen(s.BorderStyle.Color, s.BorderStyle.Width.ToPixels(0)))
			using (Font font = new Font("Arial", 7))
			{
				for (int i = 0; i <= s.Values.Count; i++)
				{
					double x, y;
					if (i < s.Values.Count && s.GetPoint(i, out x, out y))
					{
						PointF p = new PointF(xAxis.ToPixel(x, plot), yAxis.ToPixel(y, plot));
						run.Add(p);
						if (s.DataLabelStyle.Visible)
						{
							object value = s.Values.GetValueForIndex(i);
							g.DrawString(s.Values.ValueFormatter != null ? s.Values.ValueFormatter.FormatValue(value) : y.ToString(), font, Brushes.Black, p.X, p.Y - 12);
						}
						continue;
					}
					if (run.Count > 1)
						g.DrawLines(pen, run.ToArray());
					else if (run.Count == 1)
						g.DrawRectangle(pen, run[0].X - 1, run[0].Y - 1, 2, 2);
					run.Clear();
				}
			}
		}
	}

	public partial class NCartesianChart : NChart
	{
	}
}
