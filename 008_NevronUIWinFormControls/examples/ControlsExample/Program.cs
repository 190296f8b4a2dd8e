using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;

namespace ControlsExample
{
	// A form with a button, a combo box of colours, a scroll bar, a group box and a status bar. The
	// buttons restyle the form with another palette or open the colour dialog; the status bar shows what
	// happened. The controls are not licensed, so each edition shows its trial warning once. Started with
	// "--close" the example closes those warnings and then itself, which is how CI runs it.
	static class Program
	{
		[STAThread]
		static void Main(string[] args)
		{
			bool close = Array.IndexOf(args, "--close") >= 0;
			Timer closer = new Timer();
			closer.Interval = 100;
			closer.Tick += delegate
			{
				foreach (Form f in Application.OpenForms)
					if (f.Modal) { f.Close(); break; }
			};
			if (close)
				closer.Start();

			Form form = new Form();
			form.Text = "Controls example";
			form.ClientSize = new Size(320, 200);

			NStatusBar status = new NStatusBar();
			NStatusBarPanel panel = new NStatusBarPanel("Ready");
			panel.AutoSize = StatusBarPanelAutoSize.Spring;
			status.Panels.Add(panel);

			NGroupBox group = new NGroupBox();
			group.Text = "Colour";
			group.Bounds = new Rectangle(10, 10, 300, 90);

			NColorComboBox colors = new NColorComboBox();
			colors.Bounds = new Rectangle(10, 20, 180, 22);
			colors.PopulateWebColors();
			colors.SelectedIndexChanged += delegate { panel.Text = "Colour " + colors.Color.Name; };
			group.Controls.Add(colors);

			NHScrollBar bar = new NHScrollBar();
			bar.Bounds = new Rectangle(10, 55, 280, 17);
			bar.ValueChanged += delegate { panel.Text = "Scrolled to " + bar.Value; };
			group.Controls.Add(bar);

			NButton restyle = new NButton();
			restyle.Text = "Office 2003";
			restyle.Bounds = new Rectangle(10, 110, 100, 26);
			restyle.Click += delegate
			{
				NUIPalette palette = new NUIPalette();
				palette.Scheme = ColorScheme.Office2003;
				NUIManager.ApplyPalette(form, palette);
				panel.Text = "Palette " + palette.Scheme;
			};

			NButton pick = new NButton();
			pick.Text = "Colour...";
			pick.Bounds = new Rectangle(120, 110, 100, 26);
			pick.Click += delegate
			{
				using (NColorDialog dialog = new NColorDialog(colors.Color))
					if (dialog.ShowDialog() == DialogResult.OK)
						panel.Text = "Picked " + dialog.Color;
			};

			form.Controls.AddRange(new Control[] { group, restyle, pick, status });

			form.Shown += delegate
			{
				colors.Color = Color.SteelBlue;
				bar.Value = 40;
				restyle.PerformClick();
				Console.WriteLine(panel.Text + "; colour " + colors.Color.Name + "; scroll " + bar.Value);
				if (close)
					form.BeginInvoke(new MethodInvoker(form.Close));
			};
			Application.Run(form);
		}
	}
}
