/*
 * Checks that the controls paint and lay out correctly by showing each one on a form and
 * inspecting its pixels. Shot draws a control into a bitmap. Ink returns the bounding box of the
 * pixels that match a colour test such as Dark or Near, and Pointing and the assertions build on
 * that box. Every test that shows a form runs inside a ModalCloser. Most use
 * FormAwayFromThePointer so that no control is drawn in its hover state. Repaint checks go through
 * NotShown, which pumps messages until OnScreen.Shows holds for each control or the time runs out.
 */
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
		/// <summary>
		/// EveryControlPaints writes each collected fault here before asserting, so a failing run
		/// still lists every fault.
		/// </summary>
		readonly ITestOutputHelper m_Out;
		public ControlsPaintTests(ITestOutputHelper o) { m_Out = o; }

		[Fact]
		public void EveryControlPaints()
		{
			// Each type is built by Activator.CreateInstance, so each needs a public parameterless
			// constructor.
			Type[] types = {
				typeof(NButton), typeof(NOptionButton), typeof(NComboBox), typeof(NColorComboBox), typeof(NFontComboBox),
				typeof(NListBox), typeof(NColorListBox), typeof(NRangeSelectListBox),
				typeof(NColorPicker), typeof(NColorBar), typeof(NLuminanceBar), typeof(NColorButton),
				typeof(NHScrollBar), typeof(NVScrollBar), typeof(NTrackBar),
				typeof(NUIPanel), typeof(NGroupBox), typeof(NGroupBoxEx), typeof(NGrouper), typeof(NShadowDecorator),
				typeof(NRichTextLabel), typeof(NLineControl), typeof(NEntryBox),
				typeof(NStatusBar), typeof(NTextBox), typeof(NCheckBox), typeof(NNumericUpDown), typeof(NTreeView), typeof(NSplitter) };
			List<string> faults = new List<string>();
			// Exceptions thrown inside the message pump during DoEvents reach
			// Application.ThreadException instead of the catch block below, so this handler
			// records them too.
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
							// The 150 by 60 bounds at (5, 5) fit inside the 200 by 100 bitmap
							// below.
							c.Bounds = new Rectangle(5, 5, 150, 60);
							c.Text = "Text";
							form.Controls.Add(c);
							form.Show();
							Application.DoEvents();
							// The control paints twice: once off-screen with its defaults, and
							// again through Refresh after a palette is applied, so both paths are
							// exercised.
							using (Bitmap bmp = new Bitmap(200, 100))
								c.DrawToBitmap(bmp, new Rectangle(0, 0, 200, 100));
							NUIManager.ApplyPalette(form, new NUIPalette());
							c.Refresh();
							Application.DoEvents();
						}
					}
					catch (Exception e)
					{
						// A failing type is recorded and the loop goes on, so one run reports the
						// faults of every type.
						faults.Add(t.Name + ": " + e);
					}
				}
			}
			// The handler is removed before asserting, so later tests on this thread add nothing
			// to this list.
			Application.ThreadException -= h;
			foreach (string f in faults) m_Out.WriteLine(f);
			Assert.Empty(faults);
		}

		static Bitmap Shot(Control c)
		{
			// The bitmap has the control's size, and the caller must dispose it.
			Bitmap bmp = new Bitmap(c.Width, c.Height);
			c.DrawToBitmap(bmp, new Rectangle(0, 0, c.Width, c.Height));
			return bmp;
		}

		// The bounds of the pixels in area that ink picks out.
		static Rectangle Ink(Bitmap bmp, Rectangle area, Predicate<Color> ink)
		{
			// The result stays Empty until the first match and then grows by union. For example,
			// matches at (3, 4) and (7, 2) give Rectangle(3, 2, 5, 3). When nothing matches the
			// result stays Empty, which callers test with IsEmpty.
			Rectangle found = Rectangle.Empty;
			for (int y = area.Top; y < area.Bottom; y++)
				for (int x = area.Left; x < area.Right; x++)
					if (ink(bmp.GetPixel(x, y)))
						found = found.IsEmpty ? new Rectangle(x, y, 1, 1) : Rectangle.Union(found, new Rectangle(x, y, 1, 1));
			return found;
		}

		static Rectangle Ink(Control c, Rectangle area, Predicate<Color> ink)
		{
			using (Bitmap bmp = Shot(c))
				return Ink(bmp, area, ink);
		}

		// A form away from the pointer, so that no control on it is drawn hovered.
		static Form FormAwayFromThePointer()
		{
			// The pointer goes to the screen origin and the form opens at (300, 300), so the
			// pointer is outside it.
			Cursor.Position = Point.Empty;
			Form form = new Form();
			form.StartPosition = FormStartPosition.Manual;
			form.Location = new Point(300, 300);
			return form;
		}

		/// <summary>
		/// A pixel is dark when its channels sum to under 450, unless it is strongly red (R over
		/// 200, G under 60), so the red test image is never counted as text.
		/// </summary>
		static bool Dark(Color c) { return c.R + c.G + c.B < 450 && !(c.R > 200 && c.G < 60); }

		/// <summary>
		/// Colours are near when their channel differences sum to under 60. For example, (128, 128,
		/// 128) against (160, 150, 130) gives 32 + 22 + 2 = 56, which is near.
		/// </summary>
		static Predicate<Color> Near(Color a) { return c => Math.Abs(c.R - a.R) + Math.Abs(c.G - a.G) + Math.Abs(c.B - a.B) < 60; }

		[Fact]
		public void ButtonShowsItsImageAndItsTextCentredWithoutTheMnemonicSign()
		{
			using (new ModalCloser())
			using (Form form = FormAwayFromThePointer())
			using (Bitmap red = new Bitmap(16, 16))
			{
				using (Graphics g = Graphics.FromImage(red)) g.Clear(Color.Red);
				// Both buttons share the same image, size and alignment and differ only by the
				// ampersand, so any pixel difference in their text comes from the mnemonic
				// handling.
				NButton save = new NButton(), plain = new NButton();
				foreach (NButton button in new NButton[] { save, plain })
				{
					button.Size = new Size(140, 40);
					button.Image = red;
					button.ImageAlign = ContentAlignment.MiddleLeft;
					form.Controls.Add(button);
				}
				save.Text = "&Save";
				plain.Text = "Save";
				form.Show();
				Application.DoEvents();

				using (Bitmap a = Shot(save), b = Shot(plain))
				{
					// Inside the border offset of 4: the image at the middle left, the text in the
					// middle, drawn as "Save" is (the top half, above any underline of the S).
					Assert.Equal(new Rectangle(4, 12, 16, 16), Ink(a, new Rectangle(0, 0, 140, 40), c => c.R > 200 && c.G < 60 && c.B < 60));
					Rectangle text = Ink(a, new Rectangle(5, 5, 130, 30), Dark);
					// The text's centre must fall within 2 px of 70, the middle of the 140 px
					// button.
					Assert.InRange(text.Left + text.Width / 2, 68, 72);
					// Only the top half is compared because the underline under the S may appear
					// only in the "&Save" button.
					for (int y = text.Top; y < text.Top + text.Height / 2; y++)
						for (int x = text.Left; x < text.Right; x++)
							Assert.Equal(b.GetPixel(x, y), a.GetPixel(x, y));
				}
			}
		}

		// Waits at most ms for the screen to show what each control draws; those that it doesn't.
		static Control[] NotShown(Control[] controls, int ms)
		{
			// The loop polls every 10 ms and pumps messages between checks. The returned array is
			// empty when every control showed before the deadline.
			DateTime end = DateTime.Now.AddMilliseconds(ms);
			while (!Array.TrueForAll(controls, OnScreen.Shows) && DateTime.Now < end)
			{
				Application.DoEvents();
				Thread.Sleep(10);
			}
			return Array.FindAll(controls, c => !OnScreen.Shows(c));
		}

		[Fact]
		public void ButtonsAndPanelRepaintOnceAWindowOverThemCloses()
		{
			using (new ModalCloser())
			using (Form form = FormAwayFromThePointer())
			using (Form over = new Form())
			{
				Control[] controls = { new NButton(), new NOptionButton(), new NUIPanel() };
				for (int i = 0; i < controls.Length; i++)
				{
					controls[i].Bounds = new Rectangle(10, 10 + 50 * i, 150, 40);
					controls[i].Text = "Text";
				}
				form.Controls.AddRange(controls);
				form.Show();
				Assert.Empty(NotShown(controls, 3000));

				over.FormBorderStyle = FormBorderStyle.None;
				over.StartPosition = FormStartPosition.Manual;
				over.BackColor = Color.Magenta;
				// A borderless magenta window covers the form's client area in screen coordinates,
				// so after it closes the controls can pass only by painting again.
				over.Bounds = form.RectangleToScreen(form.ClientRectangle);
				over.Show();
				Assert.Empty(NotShown(new Control[] { over }, 3000));
				over.Close();
				Assert.Empty(NotShown(controls, 3000));
			}
		}

		[Fact]
		public void LabelsOfRichTextLabelEntryBoxAndGrouperShowTheirText()
		{
			using (new ModalCloser())
			using (Form form = FormAwayFromThePointer())
			{
				NRichTextLabel label = new NRichTextLabel();
				NEntryBox box = new NEntryBox();
				NGrouper grouper = new NGrouper();
				label.Bounds = new Rectangle(0, 0, 150, 40);
				box.Bounds = new Rectangle(0, 50, 200, 40);
				grouper.Bounds = new Rectangle(0, 100, 200, 100);
				label.Text = "Label";
				box.Text = "Name:";
				grouper.HeaderItem.Text = "Header";
				form.Controls.AddRange(new Control[] { label, box, grouper });
				form.Show();
				Application.DoEvents();

				Assert.False(Ink(label, label.ClientRectangle, Dark).IsEmpty);
				// Only the part left of EditControl is searched, which is where the label text of
				// the entry box lies.
				Assert.False(Ink(box, new Rectangle(0, 0, box.EditControl.Left, box.Height), Dark).IsEmpty);
				// The header's text stands out from its band: inside the band's edge only the letters
				// take its colour.
				Rectangle header = grouper.HeaderItem.Bounds;
				// Shrinking the header by 2 px on each side leaves out the band's edge. Only the
				// letters should then match ForeColor, and they span less than half the width.
				header.Inflate(-2, -2);
				Rectangle text = Ink(grouper, header, Near(grouper.HeaderItem.ForeColor));
				Assert.True(!text.IsEmpty && text.Width < header.Width / 2);
			}
		}

		// Which way the dark triangle in area points: to the side of its narrower end column.
		static Direction Pointing(Bitmap bmp, Rectangle area)
		{
			// The apex of a triangle is its narrower end column. For example, 1 dark pixel in the
			// left column against 7 in the right gives Left. When the two columns are equal
			// height, the result is Right.
			Rectangle ink = Ink(bmp, area, Dark);
			Func<int, int> column = x => Ink(bmp, new Rectangle(x, ink.Top, 1, ink.Height), Dark).Height;
			return column(ink.Left) < column(ink.Right - 1) ? Direction.Left : Direction.Right;
		}

		[Fact]
		public void ArrowsPointTheirOwnWay()
		{
			using (new ModalCloser())
			using (Form form = FormAwayFromThePointer())
			using (NHScrollBar bar = new NHScrollBar())
			{
				bar.Bounds = new Rectangle(0, 0, 150, 17);
				form.Controls.Add(bar);
				form.Show();
				Application.DoEvents();
				using (Bitmap bmp = Shot(bar))
				{
					// The scroll arrows sit in 13 px squares inside each end of the 150 by 17 bar,
					// at x = 2 and x = 135.
					Assert.Equal(Direction.Left, Pointing(bmp, new Rectangle(2, 2, 13, 13)));
					Assert.Equal(Direction.Right, Pointing(bmp, new Rectangle(135, 2, 13, 13)));
				}
			}
			// The outlined and filled arrows, as a submenu's arrow is drawn.
			using (Bitmap bmp = new Bitmap(40, 20))
			using (Graphics g = Graphics.FromImage(bmp))
			{
				g.Clear(Color.White);
				NUIRenderer.DrawArrow(g, new Rectangle(2, 2, 6, 12), Direction.Left, Color.Black, false);
				NUIRenderer.DrawArrow(g, new Rectangle(22, 2, 6, 12), Direction.Right, Color.Black, true);
				Assert.Equal(Direction.Left, Pointing(bmp, new Rectangle(0, 0, 20, 20)));
				Assert.Equal(Direction.Right, Pointing(bmp, new Rectangle(20, 0, 20, 20)));
			}
		}

		[Fact]
		public void OptionButtonCaptionLeavesItsSeparatorRoom()
		{
			using (new ModalCloser())
			using (Form form = FormAwayFromThePointer())
			using (NOptionButton button = new NOptionButton())
			{
				button.Bounds = new Rectangle(0, 0, 100, 30);
				button.Text = "Options";
				button.TextAlign = ContentAlignment.MiddleRight;
				form.Controls.Add(button);
				form.Show();
				Application.DoEvents();
				// The separator is drawn 3 px left of the arrow; the caption, laid out at the right of
				// the face, ends where it begins.
				Assert.Equal(button.ArrowRect.Left - 3, button.m_Info.GetTextRect().Right);
			}
		}

		[Fact]
		public void HatchFillTakesTheDefaultGradientColours()
		{
			NFillInfo fill = new NFillInfo();
			fill.FillStyle = FillStyle.Hatch;
			using (System.Drawing.Drawing2D.HatchBrush brush = (System.Drawing.Drawing2D.HatchBrush)fill.CreateBrush(new Rectangle(0, 0, 10, 10), 0, RoundingEdges.None))
			{
				Assert.Equal(fill.Gradient1.ToArgb(), brush.ForegroundColor.ToArgb());
				Assert.Equal(fill.Gradient2.ToArgb(), brush.BackgroundColor.ToArgb());
			}
		}

		[Fact]
		public void StretchedTextureFillCoversItsBounds()
		{
			NFillInfo fill = new NFillInfo();
			fill.FillStyle = FillStyle.Texture;
			fill.TextureMode = TextureMode.Stretch;
			fill.Texture = new Bitmap(10, 10);
			// Stretching the 10 by 10 texture over 40 by 50 scales it by 4 and 5 and moves it to
			// (20, 30).
			using (TextureBrush brush = (TextureBrush)fill.CreateBrush(new Rectangle(20, 30, 40, 50), 0, RoundingEdges.None))
				Assert.Equal(new float[] { 4, 0, 0, 5, 20, 30 }, brush.Transform.Elements);
		}

		[Fact]
		public void TrackBarKeepsItsLengthAndDrawsItsShaftAndTheThumbWhereTheValueIs()
		{
			using (new ModalCloser())
			using (Form form = FormAwayFromThePointer())
			using (NTrackBar bar = new NTrackBar())
			{
				form.Controls.Add(bar);
				form.Show();
				Application.DoEvents();
				// Size is never set, so 150 by 40 is the track bar's default size and must survive
				// being shown.
				Assert.Equal(new Size(150, 40), bar.Size);

				// The shaft and the thumb's sides are drawn in ControlDark.
				Predicate<Color> line = Near(SystemColors.ControlDark);
				// Before Value is changed, the thumb's sides show as a ControlDark run taller than
				// 15 px within the left 40 px.
				Assert.True(Ink(bar, new Rectangle(0, 0, 40, 40), line).Height > 15);
				// At Maximum the thumb moves to the right end, so the left 100 px hold only the
				// shaft (wide and under 3 px tall) and the thumb's tall sides appear in the right
				// 40 px.
				bar.TrackBarElement.Value = bar.TrackBarElement.Maximum;
				Rectangle shaft = Ink(bar, new Rectangle(0, 0, 100, 40), line);
				Assert.True(shaft.Width > 80 && shaft.Height < 3);
				Assert.True(Ink(bar, new Rectangle(110, 0, 40, 40), line).Height > 15);
			}
		}
	}
}
