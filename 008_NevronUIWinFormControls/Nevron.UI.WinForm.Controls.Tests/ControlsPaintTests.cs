using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;
using Xunit;
using Xunit.Abstractions;

namespace Nevron.UI.WinForm.Controls.Tests
{
	public class ControlsPaintTests
	{
		readonly ITestOutputHelper m_Out;
		public ControlsPaintTests(ITestOutputHelper o) { m_Out = o; }

		[Fact]
		public void EveryControlPaints()
		{
			Type[] types = {
				typeof(NButton), typeof(NOptionButton), typeof(NComboBox), typeof(NColorComboBox), typeof(NFontComboBox),
				typeof(NListBox), typeof(NColorListBox), typeof(NRangeSelectListBox),
				typeof(NColorPicker), typeof(NColorBar), typeof(NLuminanceBar), typeof(NColorButton),
				typeof(NHScrollBar), typeof(NVScrollBar), typeof(NTrackBar),
				typeof(NUIPanel), typeof(NGroupBox), typeof(NGroupBoxEx), typeof(NGrouper), typeof(NShadowDecorator),
				typeof(NRichTextLabel), typeof(NLineControl), typeof(NEntryBox),
				typeof(NStatusBar), typeof(NTextBox), typeof(NCheckBox), typeof(NNumericUpDown), typeof(NTreeView), typeof(NSplitter) };
			List<string> faults = new List<string>();
			ThreadExceptionEventHandler h = delegate(object s, ThreadExceptionEventArgs e) { faults.Add("loop: " + e.Exception); };
			Application.ThreadException += h;
			using (new ModalCloser())
			{
				foreach (Type t in types)
				{
					try
					{
						using (Form form = new Form())
						{
							Control c = (Control)Activator.CreateInstance(t);
							c.Bounds = new Rectangle(5, 5, 150, 60);
							c.Text = "Text";
							form.Controls.Add(c);
							form.Show();
							Application.DoEvents();
							using (Bitmap bmp = new Bitmap(200, 100))
								c.DrawToBitmap(bmp, new Rectangle(0, 0, 200, 100));
							NUIManager.ApplyPalette(form, new NUIPalette());
							c.Refresh();
							Application.DoEvents();
						}
					}
					catch (Exception e)
					{
						faults.Add(t.Name + ": " + e);
					}
				}
			}
			Application.ThreadException -= h;
			foreach (string f in faults) m_Out.WriteLine(f);
			Assert.Empty(faults);
		}
	}
}
