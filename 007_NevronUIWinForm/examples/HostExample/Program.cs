using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.UI.WinForm;

namespace HostExample
{
	// A form with an NUIElementHost that hosts a container of two button elements laid out by the stack
	// layout engine. Clicking a button writes its text. Started with "--close" the form closes itself after
	// showing, which is how CI runs it.
	static class Program
	{
		[STAThread]
		static void Main(string[] args)
		{
			Form form = new Form();
			form.Text = "Element host example";
			form.ClientSize = new Size(240, 80);

			NUIElementHost host = new NUIElementHost();
			host.Dock = DockStyle.Fill;
			form.Controls.Add(host);

			NUIElementContainer root = new NUIElementContainer();
			root.LayoutEngine = LayoutEngines.StackLayoutEngine;
			foreach (string text in new string[] { "Start", "Stop" })
			{
				NButtonElement button = new NButtonElement();
				button.Text = text;
				button.Bounds = new Rectangle(0, 0, 80, 24);
				button.Click += delegate(object sender, EventArgs e) { Console.WriteLine("Clicked " + ((NButtonElement)sender).Text); };
				root.AddChild(button);
			}
			host.Element = root;

			form.Shown += delegate
			{
				foreach (NButtonElement button in root.Children(null))
					Console.WriteLine(button.Text + " at " + button.Bounds);
				if (Array.IndexOf(args, "--close") >= 0)
					form.BeginInvoke(new MethodInvoker(form.Close));
			};
			Application.Run(form);
		}
	}
}
