// Stand-in for the outside Nevron.Chart.WinForm chart control: a plain WinForms control that holds a chart
// document, draws it, answers hit tests and lets the axis cursors follow the mouse while a data cursor
// tool is on. The other tools are kept in the controller's list only.
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Nevron.GraphicsCore;

namespace Nevron.Chart.WinForm
{
	public enum RenderDevice { GDI }

	public partial class NChartControlSettings
	{
		public RenderDevice RenderDevice { get; set; }
	}

	public partial class NTool
	{
	}

	public partial class NCursorTool : NTool { }
	public partial class NDataCursorTool : NTool { }
	public partial class NAxisScrollTool : NTool { }
	public partial class NSelectorTool : NTool { }
	public partial class NZoomTool : NTool { }
	public partial class NDataZoomTool : NTool { }
	public partial class NOffsetTool : NTool { }

	public partial class NController
	{
		public List<NTool> Tools { get; } = new List<NTool>();
	}

	public partial class NChartControl : Control
	{
		public NChartControl()
		{
			SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
		}

		public NChartDocument Document { get; } = new NChartDocument();
		public NChartControlSettings Settings { get; } = new NChartControlSettings();
		public NController Controller { get; } = new NController();
		public NPanelView<NChart> Charts { get { return Document.Charts; } }
		public NPanelView<NLegend> Legends { get { return Document.Legends; } }
		public NLabelCollection Labels { get { return Document.Labels; } }
		public List<NPanel> Panels { get { return Document.Panels; } }
		public NBackgroundStyle BackgroundStyle { get { return Document.BackgroundStyle; } }

		RectangleF ChartBounds { get { return new RectangleF(Padding.Left, Padding.Top, Width - Padding.Horizontal, Height - Padding.Vertical); } }
		bool DataCursorOn { get { return Controller.Tools.OfType<NDataCursorTool>().Any(); } }

		public NHitTestResult HitTest(int x, int y) { return Document.HitTest(ChartBounds, x, y); }

		protected override void OnPaint(PaintEventArgs e)
		{
			Document.ShowAxisCursors = DataCursorOn;
			Document.Paint(e.Graphics, ChartBounds);
			base.OnPaint(e);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			Synchronize(MouseAction.Down, e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			NHitTestResult hit = HitTest(e.X, e.Y);
			Cursor = hit.Series != null && hit.Series.InteractivityStyle.Cursor.Type == CursorType.Hand ? Cursors.Hand : Cursors.Default;
			Synchronize(MouseAction.Move, e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			Synchronize(MouseAction.Up, e);
		}

		/// <summary>
		/// NZoomTool, NOffsetTool, NSelectorTool and the other tools have empty bodies here, so
		/// only a data cursor tool reacts to the mouse, unlike Nevron Chart, where those tools
		/// zoom, pan and select.
		/// </summary>
		void Synchronize(MouseAction action, MouseEventArgs e)
		{
			if (!DataCursorOn)
				return;
			Document.SynchronizeCursors(ChartBounds, action, e.X, e.Y);
			Invalidate();
		}
	}
}
