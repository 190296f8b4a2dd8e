// Stand-in for the outside Nevron.Chart document: the panels (one cartesian chart to begin with, labels,
// legends) and the background that a chart control or a print view draws, plus hit testing and the
// axis cursors that follow the mouse.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using Nevron.GraphicsCore;

namespace Nevron.Chart
{
	public partial class NChartDocument
	{
		public NChartDocument()
		{
			Charts = new NPanelView<NChart>(Panels);
			Legends = new NPanelView<NLegend>(Panels);
			Labels = new NLabelCollection(Panels);
			Panels.Add(new NCartesianChart());
		}

		public List<NPanel> Panels { get; } = new List<NPanel>();
		public NPanelView<NChart> Charts { get; }
		public NPanelView<NLegend> Legends { get; }
		public NLabelCollection Labels { get; }
		public NBackgroundStyle BackgroundStyle { get; } = new NBackgroundStyle();
		/// <summary>Whether the axis cursors are drawn (the control sets it while a data cursor tool is on).</summary>
		public bool ShowAxisCursors { get; set; }

		public void Paint(Graphics g, RectangleF bounds)
		{
			GraphicsState state = g.Save();
			g.IntersectClip(bounds);
			using (Brush brush = BackgroundStyle.FillStyle.CreateBrush(bounds))
				g.FillRectangle(brush, bounds);
			foreach (NChart chart in Panels.OfType<NChart>())
				chart.Paint(g, bounds, ShowAxisCursors);
			foreach (NLabel label in Panels.OfType<NLabel>())
				label.Paint(g, bounds);
			foreach (NLegend legend in Panels.OfType<NLegend>())
				legend.Paint(g, bounds, Panels.OfType<NChart>());
			g.Restore(state);
		}

		/// <summary>The visible series point nearest to (x, y), within 8 pixels, for a document drawn in bounds.</summary>
		public NHitTestResult HitTest(RectangleF bounds, int x, int y)
		{
			NHitTestResult result = new NHitTestResult();
			double best = 8 * 8;
			foreach (NChart chart in Panels.OfType<NChart>())
			{
				chart.Arrange(bounds);
				foreach (NSeries s in chart.Series.OfType<NSeries>().Where(s => s.Visible))
				{
					for (int i = 0; i < s.Values.Count; i++)
					{
						double px, py;
						if (!s.GetPoint(i, out px, out py))
							continue;
						double dx = chart.Axis(StandardAxis.PrimaryX).ToPixel(px, chart.PlotBounds) - x, dy = chart.Axis(s.YAxis).ToPixel(py, chart.PlotBounds) - y;
						if (dx * dx + dy * dy <= best)
						{
							best = dx * dx + dy * dy;
							result.ChartElement = ChartElement.DataPoint;
							result.Series = s;
						}
					}
				}
			}
			return result;
		}

		/// <summary>Moves to the mouse position the axis cursors that synchronise on this action, when it is over a plot.</summary>
		public void SynchronizeCursors(RectangleF bounds, MouseAction action, int x, int y)
		{
			foreach (NChart chart in Panels.OfType<NChart>())
			{
				chart.Arrange(bounds);
				if (!chart.PlotBounds.Contains(x, y))
					continue;
				foreach (NAxis axis in chart.PlotAxes)
				{
					foreach (NAxisCursor cursor in axis.Cursors.ToList())
					{
						if ((cursor.SynchronizeOnMouseAction & action) != 0)
							cursor.SetValue(axis.FromPixel(x, y, chart.PlotBounds));
					}
				}
			}
		}

		/// <summary>Draws text on the side of the point that the alignment names (MiddleCenter: centred on it), upright or turned to read upwards.</summary>
		internal static void DrawText(Graphics g, string text, NTextStyle style, PointF at, ContentAlignment alignment, bool vertical)
		{
			if (string.IsNullOrEmpty(text))
				return;
			using (Font font = style.FontStyle.CreateFont())
			{
				SizeF size = g.MeasureString(text, font);
				int a = (int)alignment;
				float x = (a & 0x111) != 0 ? -size.Width : (a & 0x222) != 0 ? -size.Width / 2 : 0;
				float y = (a & 0x007) != 0 ? -size.Height : (a & 0x070) != 0 ? -size.Height / 2 : 0;
				GraphicsState state = g.Save();
				g.TranslateTransform(at.X, at.Y);
				if (vertical)
					g.RotateTransform(-90);
				if (style.ShadowStyle.Type == ShadowType.Solid)
				{
					using (Brush shadow = new SolidBrush(style.ShadowStyle.Color))
						g.DrawString(text, font, shadow, x + 1, y + 1);
				}
				using (Brush brush = style.FillStyle.CreateBrush(new RectangleF(x, y, size.Width, size.Height)))
					g.DrawString(text, font, brush, x, y);
				g.Restore(state);
			}
		}
	}
}
