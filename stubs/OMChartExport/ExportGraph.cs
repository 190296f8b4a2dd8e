// Stand-in for the outside OMChartExport dialog: saves the chart's image, at a chosen size, to a file of
// the chosen type; DefaultClipboardCopy puts the chart's image on the clipboard.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Nevron.Chart.View;
using Nevron.Chart.WinForm;
using Nevron.GraphicsCore;

namespace OMChartExport.lib
{
	public partial class ExportGraph : Form
	{
		static readonly string[] s_Types = { "PNG", "JPEG", "BMP", "GIF", "TIFF" };
		static readonly ImageFormat[] s_Formats = { ImageFormat.Png, ImageFormat.Jpeg, ImageFormat.Bmp, ImageFormat.Gif, ImageFormat.Tiff };
		static readonly string[] s_Extensions = { "png", "jpg", "bmp", "gif", "tif" };
		readonly ComboBox m_Type = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(90, 12), Width = 120 };
		readonly NumericUpDown m_Width = new NumericUpDown { Minimum = 1, Maximum = 10000, Value = 800, Location = new Point(90, 42), Width = 120 };
		readonly NumericUpDown m_Height = new NumericUpDown { Minimum = 1, Maximum = 10000, Value = 600, Location = new Point(90, 72), Width = 120 };
		NChartControl m_Chart;

		public ExportGraph()
		{
			Text = "Export Chart";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = MinimizeBox = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(310, 145);
			m_Type.Items.AddRange(s_Types);
			m_Type.SelectedIndex = 0;
			Button save = new Button { Text = "Save...", Location = new Point(222, 11) };
			Button close = new Button { Text = "Close", Location = new Point(222, 41), DialogResult = DialogResult.Cancel };
			save.Click += Save_Click;
			Controls.AddRange(new Control[] { new Label { Text = "File type:", Location = new Point(12, 15), AutoSize = true }, m_Type,
				new Label { Text = "Width:", Location = new Point(12, 45), AutoSize = true }, m_Width,
				new Label { Text = "Height:", Location = new Point(12, 75), AutoSize = true }, m_Height, save, close });
			AcceptButton = save;
			CancelButton = close;
		}

		/// <summary>The chart to export; its size is the image size offered.</summary>
		public NChartControl ChartObject
		{
			get { return m_Chart; }
			set
			{
				m_Chart = value;
				if (value != null && value.Width > 0 && value.Height > 0)
				{
					m_Width.Value = Math.Min(value.Width, m_Width.Maximum);
					m_Height.Value = Math.Min(value.Height, m_Height.Maximum);
				}
			}
		}

		public static void DefaultClipboardCopy(NChartControl chart)
		{
			// The clipboard keeps the image (Mono hands it out later), so it is not disposed here.
			Clipboard.SetImage(CreateImage(chart, Math.Max(1, chart.Width), Math.Max(1, chart.Height)));
		}

		static Bitmap CreateImage(NChartControl chart, int width, int height)
		{
			Bitmap image = new Bitmap(width, height);
			using (Graphics g = Graphics.FromImage(image))
			using (NChartPrintView view = new NChartPrintView(chart.Document, g))
				view.Print(new NRectangleF(0, 0, width, height));
			return image;
		}

		void Save_Click(object sender, EventArgs e)
		{
			if (m_Chart == null)
				return;
			int type = m_Type.SelectedIndex;
			using (SaveFileDialog dialog = new SaveFileDialog { Filter = s_Types[type] + " image (*." + s_Extensions[type] + ")|*." + s_Extensions[type], DefaultExt = s_Extensions[type] })
			{
				if (dialog.ShowDialog(this) != DialogResult.OK)
					return;
				using (Bitmap image = CreateImage(m_Chart, (int)m_Width.Value, (int)m_Height.Value))
					image.Save(dialog.FileName, s_Formats[type]);
			}
			DialogResult = DialogResult.OK;
		}
	}
}
