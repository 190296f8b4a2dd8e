using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Editors;
using Nevron.GraphicsCore;

namespace EditorExample
{
	// Opens the style editor on a blue colour fill; the fill-type selector switches it to a gradient, an
	// image, a hatch or an advanced gradient. OK prints the fill that was made. The controls are not
	// licensed, so the trial warning shows first. Started with "--close" the example closes the warning and
	// accepts the editor as it stands, which is how CI runs it.
	static class Program
	{
		[STAThread]
		static void Main(string[] args)
		{
			Timer closer = new Timer();
			closer.Interval = 200;
			closer.Tick += delegate
			{
				foreach (Form f in Application.OpenForms)
				{
					if (!f.Modal || !f.Visible)
						continue;
					if (f is NStylePreviewEditor)
						f.DialogResult = DialogResult.OK;
					else
						f.Close();
					break;
				}
			};
			if (Array.IndexOf(args, "--close") >= 0)
				closer.Start();

			NFillStyle result;
			if (NFillStyleTypeEditor.Edit(new NColorFillStyle(Color.SteelBlue), out result))
				Console.WriteLine("Fill accepted: {0}", result == null ? "automatic" : result.GetType().Name);
			else
				Console.WriteLine("Editing cancelled");
		}
	}
}
