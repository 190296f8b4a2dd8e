/*
 * Runs the controls in real forms and message loops, and checks what they draw, select, scroll,
 * save and raise. ModalCloser polls the open forms on a Windows Forms timer and closes a lIl1lIlll
 * box, or a visible form of a chosen type, so that blocking calls such as ShowDialog, ShowAbout or
 * ShowEditor return. Most tests wrap their work in one, and it must be disposed to stop the
 * polling. Pump lets queued messages, timers and paints run for a set time, and OnScreen.Shows
 * compares a control's own drawing with a capture of the screen. Tests that enter a modal loop
 * start a timer first, whose tick acts inside that loop and then ends it.
 */
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.UI.WinForm.Controls.Tests
{
	// Closes the licence warning (and any other modal box of the given type) that a call here
	// opens, and counts how often one came up.
	internal sealed class ModalCloser : IDisposable
	{
		/// <summary>
		/// A Windows Forms timer ticks on the UI thread, so it also fires inside a modal dialog's
		/// message loop and can close the box that the test is blocked on.
		/// </summary>
		readonly Timer m_Timer = new Timer();
		/// <summary>
		/// Counts the lIl1lIlll boxes closed, and stays 0 when none opened.
		/// </summary>
		internal int Warnings;
		/// <summary>
		/// The last form of the requested type that was closed, or null if none came up; tests
		/// assert it is not null to show that the blocking call really opened it.
		/// </summary>
		internal Form Closed;

		/// <summary>
		/// With no type given, only lIl1lIlll boxes are closed.
		/// </summary>
		internal ModalCloser() : this(null) { }

		internal ModalCloser(Type other)
		{
			// A box that blocks a call is closed within about 50 ms of appearing.
			m_Timer.Interval = 50;
			m_Timer.Tick += delegate
			{
				// At most one form is closed per tick, and the loop breaks at once because closing
				// changes Application.OpenForms while it is being enumerated; a second box waits
				// for the next tick.
				foreach (Form f in Application.OpenForms)
				{
					if (f is lIl1lIlll) { Warnings++; f.Close(); break; }
					// The Visible check skips a form of that type that exists but is not shown, so
					// Closed names the one that was on screen.
					if (other != null && other.IsInstanceOfType(f) && f.Visible) { Closed = f; f.Close(); break; }
				}
			};
			m_Timer.Start();
		}

		/// <summary>
		/// Disposing ends the polling; a timer left running would go on closing forms during later
		/// tests.
		/// </summary>
		public void Dispose()
		{
			m_Timer.Dispose();
		}
	}

	internal static class OnScreen
	{
		// Whether the screen shows, where the control is, mostly what the control itself draws
		// (Mono draws no child controls into the bitmap).
		internal static bool Shows(Control c)
		{
			// The client area in screen coordinates; both bitmaps take its size, so a control of
			// zero width or height makes the Bitmap constructor throw.
			Rectangle r = c.RectangleToScreen(c.ClientRectangle);
			using (Bitmap drawn = new Bitmap(r.Width, r.Height))
			using (Bitmap shown = new Bitmap(r.Width, r.Height))
			{
				// The control's own rendering, placed at the bitmap's top left to line up with the
				// capture.
				c.DrawToBitmap(drawn, new Rectangle(Point.Empty, r.Size));
				using (Graphics g = Graphics.FromImage(shown))
					g.CopyFromScreen(r.Location, Point.Empty, r.Size);
				// Counts the pixels that are equal in both images; more than 80 percent must
				// match, so a 100 by 20 area of 2000 pixels needs at least 1601.
				int same = 0;
				for (int x = 0; x < r.Width; x++)
					for (int y = 0; y < r.Height; y++)
						if (drawn.GetPixel(x, y) == shown.GetPixel(x, y))
							same++;
				return same > r.Width * r.Height * 8 / 10;
			}
		}
	}

	public class ControlsJobTests
	{
		/// <summary>
		/// Keeps this thread's message loop running for ms milliseconds in rounds of about 10 ms,
		/// so that the layout, paint, timer and hover messages a test depends on are handled before
		/// it checks the state.
		/// </summary>
		static void Pump(int ms)
		{
			DateTime end = DateTime.Now.AddMilliseconds(ms);
			while (DateTime.Now < end) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
		}

		[Fact]
		public void ButtonOnAFormClicks()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NButton button = new NButton())
			{
				int clicks = 0;
				button.Click += delegate { clicks++; };
				form.Controls.Add(button);
				// The form is shown first, so the button is created and visible when it is
				// clicked.
				form.Show();
				button.PerformClick();
				Assert.Equal(1, clicks);
			}
		}

		[Fact]
		public void ComboBoxShowsTheSelectedItem()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NComboBox combo = new NComboBox())
			{
				form.Controls.Add(combo);
				form.Show();
				combo.Items.Add("red");
				combo.Items.Add("green");
				combo.SelectedIndex = 1;
				Assert.Equal("green", combo.Text);
			}
		}

		[Fact]
		public void ListBoxAddRangeKeepsTheItemsItIsGiven()
		{
			using (new ModalCloser())
			using (NListBox list = new NListBox())
			{
				// A ready-made NListBoxItem must be stored as the same object, while the plain
				// string becomes an item whose Text is that string.
				NListBoxItem item = new NListBoxItem(30, -1, "Big", false);
				list.Items.AddRange(new object[] { item, "Plain" });
				Assert.Same(item, list.Items[0]);
				Assert.Equal("Plain", list.Items[1].Text);
			}
		}

		[Fact]
		public void ListBoxItemIsFoundByItsTextAndAnUnknownTextGivesNone()
		{
			using (new ModalCloser())
			using (NListBox list = new NListBox())
			{
				list.Items.Add("Red");
				// A lookup by text returns the same item instance, and gives null rather than
				// throwing for a text that no item has.
				Assert.Same(list.Items[0], list.Items["Red"]);
				Assert.Null(list.Items["Blue"]);
			}
		}

		[Fact]
		public void ListBoxPropertiesCarryTheCheckStyleAndDefaultImageToAnotherList()
		{
			using (new ModalCloser())
			using (NListBox list = new NListBox())
			using (NListBox other = new NListBox())
			{
				list.CheckStyle = CheckStyle.Flat;
				list.m_nDefaultImageIndex = 2;
				NListBoxProperties.UpdateList(other, new NListBoxProperties(list));
				Assert.Equal(CheckStyle.Flat, other.CheckStyle);
				Assert.Equal(2, other.m_nDefaultImageIndex);
			}
		}

		[Fact]
		public void OptionButtonClicksOnItsFaceAndItsArrowOpensTheMenuToPickFrom()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NOptionButton button = new NOptionButton())
			{
				// Whether a click lands on the face or on the arrow depends on Cursor.Position, so
				// the pointer is moved before each PerformClick.
				button.Bounds = new Rectangle(10, 10, 100, 30);
				NCommand copy = new NCommand();
				copy.Properties.Text = "&Copy";
				button.Commands.Add(copy);
				int clicks = 0, closes = 0;
				NCommand picked = null;
				button.Click += delegate { clicks++; };
				button.CommandClick += delegate(object sender, CommandEventArgs e) { picked = e.Command; };
				button.CloseDropDown += delegate { closes++; };
				form.Controls.Add(button);
				form.Show();
				// Lets the form lay out and paint the button before the pointer is placed over it.
				Pump(50);

				// The point (20, 15) lies on the face, so this click must raise Click once.
				Cursor.Position = button.PointToScreen(new Point(20, 15));
				button.PerformClick();
				Assert.Equal(1, clicks);

				// On the arrow the click opens the menu; the timer picks the item, which closes it.
				bool open = false, stillOpen = false;
				// The arrow click runs the menu's own loop and does not return until the menu
				// closes, so the checks on the open menu run from this timer's tick.
				Timer timer = new Timer();
				timer.Interval = 100;
				timer.Tick += delegate
				{
					// Stopped first, so the tick runs only once even though the menu loop keeps
					// pumping messages.
					timer.Stop();
					open = button.m_ContextMenu.m_Menu.LoopEntered;
					copy.PerformClick();
					stillOpen = button.m_ContextMenu.m_Menu.LoopEntered;
					// If picking did not close the menu, it is hidden here so that PerformClick
					// can return; the assertion on stillOpen then fails.
					if (stillOpen) button.HideOptions();
				};
				timer.Start();
				// Five pixels inside the arrow's left edge, at the middle of the button's 30-pixel
				// height.
				Cursor.Position = button.PointToScreen(new Point(button.ArrowRect.Left + 5, 15));
				button.PerformClick();
				timer.Dispose();

				Assert.True(open);
				Assert.Same(copy, picked);
				Assert.False(stillOpen);
				// Still 1, because the arrow click opened the menu instead of raising Click;
				// picking Copy raised CommandClick and a single CloseDropDown.
				Assert.Equal(1, clicks);
				Assert.Equal(1, closes);
			}
		}

		[Fact]
		public void ColorDialogAndDropDownPickerGiveBackTheChosenColor()
		{
			using (new ModalCloser())
			using (NColorDialog dialog = new NColorDialog(Color.FromArgb(10, 20, 30)))
			{
				// ARGB values are compared because Color equality also compares names, so a color
				// made by FromArgb never equals a named color with the same channels.
				Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), dialog.Color.ToArgb());
				// The user picks red in the dialog's picker and presses OK.
				Timer timer = new Timer();
				timer.Interval = 100;
				timer.Tick += delegate
				{
					// The tick can come before ShowDialog has made the dialog visible; in that
					// case it waits for a later tick instead of acting on a hidden form.
					if (!dialog.Visible) return;
					timer.Stop();
					dialog.nColorPicker1.ColorPane.Color = Color.Red;
					((NButton)dialog.AcceptButton).PerformClick();
				};
				timer.Start();
				// ShowDialog blocks until the tick presses the accept button, so its result shows
				// that this button closed the dialog with OK.
				Assert.Equal(DialogResult.OK, dialog.ShowDialog());
				timer.Dispose();
				Assert.Equal(Color.Red.ToArgb(), dialog.Color.ToArgb());
			}

			using (new ModalCloser())
			using (NDropDownColorPicker picker = new NDropDownColorPicker())
			{
				picker.Color = Color.Blue;
				int changes = 0;
				picker.ColorChanged += delegate { changes++; };
				// Picking a swatch in the dropped pane ends the picker's loop.
				bool open = false;
				Timer timer = new Timer();
				// The tick fires after the pane has had 300 ms to drop down, lay out and paint
				// before it is captured from the screen.
				timer.Interval = 300;
				bool shown = false, fits = true;
				timer.Tick += delegate
				{
					timer.Stop();
					open = picker.LoopEntered;
					// The pane holds all its swatches, the menu the pane and its More Colors item.
					NColorPane pane = (NColorPane)((NColorPaneGroup)picker.m_items[0]).m_Control;
					shown = OnScreen.Shows(pane);
					foreach (NCommand swatch in pane.m_Commands)
						fits &= pane.ClientRectangle.Contains(swatch.m_State.m_Bounds);
					fits &= picker.ClientRectangle.Contains(picker.m_items[1].m_State.m_Bounds);
					// Setting the pane's color is the pick; the assertions require it to raise
					// ColorChanged once and to end the loop that Show is blocked in.
					pane.Color = Color.Red;
				};
				timer.Start();
				// Show returns only once the picker's loop has ended, which here happens after the
				// tick's pick.
				picker.Show(new Point(100, 100));
				timer.Dispose();

				Assert.True(open);
				Assert.True(shown);
				Assert.True(fits);
				Assert.False(picker.LoopEntered);
				Assert.Equal(Color.Red.ToArgb(), picker.Color.ToArgb());
				// Exactly one change, since Blue was set before the handler was attached.
				Assert.Equal(1, changes);
			}
		}

		[Fact]
		public void ScrollBarValueStaysInTheUsableRange()
		{
			using (new ModalCloser())
			using (NHScrollBar bar = new NHScrollBar())
			{
				int changes = 0;
				bar.ValueChanged += delegate { changes++; };
				bar.Value = 95;
				// Maximum 100 less LargeChange 10
				Assert.Equal(90, bar.Value);
				// A value below the minimum clamps to 0; each clamped set still moved the value,
				// from 0 to 90 and then from 90 to 0, which gives 2 changes.
				bar.Value = -3;
				Assert.Equal(0, bar.Value);
				Assert.Equal(2, changes);
			}
		}

		[Fact]
		public void PanelAndGroupBoxHoldTheirControls()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NUIPanel panel = new NUIPanel();
				NGroupBox group = new NGroupBox();
				Button inner = new Button();
				group.Controls.Add(inner);
				panel.Controls.Add(group);
				form.Controls.Add(panel);
				form.Show();
				Pump(100);
				Assert.Same(panel, group.Parent);
				// A positive display width shows that the panel laid itself out once Pump let the
				// shown form handle its layout.
				Assert.True(panel.DisplayRectangle.Width > 0);
			}
		}

		[Fact]
		public void PanelScrollsItsContentThroughItsScrollBars()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NUIPanel panel = new NUIPanel())
			{
				panel.Bounds = new Rectangle(0, 0, 100, 100);
				Button big = new Button();
				big.Bounds = new Rectangle(0, 0, 80, 300);
				panel.Controls.Add(big);
				// A 300-pixel-tall button inside a 100-pixel panel makes the content taller than
				// the view, so AutoScroll must show a vertical bar.
				panel.AutoScroll = true;
				form.Controls.Add(panel);
				form.Show();
				Pump(50);

				Assert.True(panel.m_VScroll.IsVisible());
				Assert.True(panel.m_UIHost.m_VScrollBar.Visible);
				// The bar starts exactly where the client area ends, so the client area leaves
				// room for it.
				Assert.Equal(panel.ClientRectangle.Right, panel.m_UIHost.m_VScrollBar.Bounds.Left);
				// Scrolling to 50 moves the content up by the same 50 pixels, so the button's Top
				// becomes -50.
				panel.OnScroll(panel.m_VScroll, 50);
				Assert.Equal(50, panel.m_VScroll.m_nPos);
				Assert.Equal(-50, big.Top);

				// past the end: the last full page
				panel.OnScroll(panel.m_VScroll, 1000);
				// The position is clamped to m_nMax - m_nPage + 1, the highest one at which a
				// whole page still fits; for example, a maximum of 299 with a page of 100 gives
				// 200, the position that shows the last 100 rows of pixels.
				Assert.Equal(panel.m_VScroll.m_nMax - panel.m_VScroll.m_nPage + 1, panel.m_VScroll.m_nPos);
			}
		}

		[Fact]
		public void StatusBarShowsItsPanels()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NStatusBar bar = new NStatusBar())
			{
				bar.Panels.Add(new NStatusBarPanel("Ready"));
				form.Controls.Add(bar);
				form.Show();
				Pump(50);
				// The single panel added before showing must still be there, holding its text.
				Assert.Single(bar.Panels);
				Assert.Equal("Ready", bar.Panels[0].Text);
			}
		}

		[Fact]
		public void StatusBarSpringPanelTakesTheRoomTheOthersLeaveAfterAResize()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NStatusBar bar = new NStatusBar())
			{
				NStatusBarPanel spring = new NStatusBarPanel("Palette Office2007");
				spring.AutoSize = StatusBarPanelAutoSize.Spring;
				NStatusBarPanel other = new NStatusBarPanel("Ready");
				bar.Panels.Add(spring);
				bar.Panels.Add(other);
				// The form starts at 480 pixels and is widened to 640 after it is shown, so the
				// spring width is checked after a resize and not only after the first layout.
				form.Width = 480;
				form.Controls.Add(bar);
				form.Show();
				Pump(50);
				form.Width = 640;
				Pump(50);
				// the room the other panel, the 1 pixel gap and the grip's 16 pixels leave
				Assert.Equal(bar.ClientSize.Width - other.Width - 1 - 16, spring.Width);
				// The panel's Width and the Bounds it is drawn in must agree after the resize.
				Assert.Equal(spring.Width, spring.Bounds.Width);
			}
		}

		[Fact]
		public void TooltipShowsOnlyWhileThePointerIsOverItsControl()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NTooltip tip = new NTooltip())
			{
				Button b = new Button();
				b.Dock = DockStyle.Fill;
				form.Controls.Add(b);
				form.Show();
				tip.Content.Text = "Hello";
				// A 50 ms delay lets each 300 ms pump cover the wait before the tip shows.
				tip.ShowDelay = 50;

				// The pointer is placed below and to the right of the form, so SetTooltip must not
				// show the tip.
				Cursor.Position = new Point(form.Right + 50, form.Bottom + 50);
				tip.SetTooltip(b);
				Pump(300);
				Assert.False(tip.Visible);

				Cursor.Position = b.PointToScreen(new Point(b.Width / 2, b.Height / 2));
				// Lets the button register the pointer over it before the tooltip is set again.
				Pump(100);
				tip.SetTooltip(b);
				Pump(300);
				Assert.True(tip.Visible);
				// On screen below the pointer, with its text (darker than its light background).
				Control window = tip.m_ToolTip;
				// A Top below the pointer's Y means the tip opens under the pointer.
				Assert.True(window.Top > Cursor.Position.Y);
				Assert.True(OnScreen.Shows(window));
				bool text = false;
				using (Bitmap drawn = new Bitmap(window.Width, window.Height))
				{
					window.DrawToBitmap(drawn, window.ClientRectangle);
					// A 3-pixel margin leaves out the border, and a single pixel darker than half
					// brightness inside it counts as text.
					for (int x = 3; x < window.Width - 3; x++)
						for (int y = 3; y < window.Height - 3; y++)
							text |= drawn.GetPixel(x, y).GetBrightness() < 0.5f;
				}
				Assert.True(text);
				// RemoveTooltip must hide the tip at once, without a pump.
				tip.RemoveTooltip();
				Assert.False(tip.Visible);
			}
		}

		[Fact]
		public void TooltipHeadingReadsItsMarkup()
		{
			// A command's heading comes as "<b>Zoom</b>": measured and drawn as the text "Zoom".
			using (new ModalCloser())
			using (NTooltip marked = new NTooltip(), plain = new NTooltip())
			{
				marked.Heading.Text = "<b>Zoom</b>";
				plain.Heading.Text = "Zoom";
				// Equal measured sizes show that the tags take up no room.
				Assert.Equal(plain.m_ToolTip.Measure(), marked.m_ToolTip.Measure());
				Bitmap[] drawn = new Bitmap[2];
				int i = 0;
				foreach (NTooltip tip in new NTooltip[] { marked, plain })
				{
					TooltipControl window = tip.m_ToolTip;
					// Both windows get the same 120 by 30 size and the same layout, so any pixel
					// difference comes from the heading alone.
					window.Size = new Size(120, 30);
					window.LayoutItems();
					drawn[i] = new Bitmap(120, 30);
					window.DrawToBitmap(drawn[i++], window.ClientRectangle);
				}
				// Compared pixel by pixel: the marked heading must draw exactly like the plain
				// one.
				for (int x = 0; x < 120; x++)
					for (int y = 0; y < 30; y++)
						Assert.Equal(drawn[1].GetPixel(x, y), drawn[0].GetPixel(x, y));
			}
		}

		[Fact]
		public void PopupNotifyShows()
		{
			using (new ModalCloser())
			using (NPopupNotify popup = new NPopupNotify())
			{
				bool shown = false;
				popup.Displayed += delegate { shown = true; };
				popup.Content.Text = "Done";
				popup.Show();
				// The 1.5 s pump covers the show animation before Displayed is checked and the
				// window is compared with the screen.
				Pump(1500);
				Assert.True(shown);
				Assert.True(OnScreen.Shows(popup.Window));
			}
		}

		[Fact]
		public void PopupNotifyStaysWhileHoveredAndClosesOnceLeftUnlessAutoHideIsOff()
		{
			using (new ModalCloser())
			using (NPopupNotify popup = new NPopupNotify())
			{
				bool closed = false;
				popup.Closed += delegate { closed = true; };
				// With no animation and a 200 ms visible span, each 800 ms pump runs well past the
				// time an unhovered popup would stay.
				popup.Animation = PopupAnimation.None;
				popup.VisibleSpan = 200;
				popup.Content.Text = "Hover";
				// The pointer is moved away first, so the popup does not start out hovered; it is
				// moved onto the popup's center only once the popup has been placed.
				Cursor.Position = Point.Empty;
				popup.Show();
				Rectangle bounds = popup.Window.Bounds;
				Cursor.Position = new Point(bounds.X + bounds.Width / 2, bounds.Y + bounds.Height / 2);
				Pump(800);
				Assert.False(closed);
				Assert.True(popup.Window.Visible);
				// Once the pointer leaves, the span can run out, so Closed must fire within this
				// pump.
				Cursor.Position = Point.Empty;
				Pump(800);
				Assert.True(closed);

				// Shown again with auto-hide off, it stays with the mouse away.
				closed = false;
				popup.AutoHide = false;
				// The same popup is shown again, so the earlier close must not prevent a second
				// Show.
				popup.Show();
				Pump(800);
				Assert.False(closed);
				Assert.True(popup.Window.Visible);
			}
		}

		[Theory]
		[InlineData(Nevron.Utility.NShell32.ABE_BOTTOM)]
		[InlineData(Nevron.Utility.NShell32.ABE_TOP)]
		[InlineData(Nevron.Utility.NShell32.ABE_LEFT)]
		[InlineData(Nevron.Utility.NShell32.ABE_RIGHT)]
		public void PopupNotifyHoveredWhileSlidingAwayGrowsBackToItsFullBounds(int taskBarEdge)
		{
			using (new ModalCloser())
			using (NPopupNotify popup = new NPopupNotify())
			{
				NPopupNotifyWindow window = popup.Window;
				popup.Animation = PopupAnimation.Slide;
				popup.AutoHide = false; // no timer left running after the test
				// The taskbar edge sets the direction of the slide, so the theory runs once for
				// each of the four edges.
				window.TaskBarData.uEdge = taskBarEdge;
				Rectangle full = new Rectangle(300, 200, 200, 100);
				// Bounds and TargetBounds start equal, so after a partial hide and a reversal, the
				// show animation must end exactly where the hide began.
				window.Bounds = window.TargetBounds = full;
				Cursor.Position = Point.Empty;
				window.StartHideAnimation();
				// Five hide steps leave the window partly slid away, and ReverseHideToShow turns
				// that partial hide into a show.
				for (int i = 0; i < 5; i++)
					window.StepHideAnimation();
				window.ReverseHideToShow();
				// Steps until no steps remain; the loop ends only when AnimationStepsLeft reaches
				// 0.
				while (window.AnimationStepsLeft > 0)
					window.StepShowAnimation();
				Assert.Equal(full, window.Bounds);
			}
		}

		[Fact]
		public void ApplyPaletteRestylesTheControlsOfAForm()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NButton button = new NButton();
				form.Controls.Add(button);
				NUIPalette palette = new NUIPalette();
				palette.Scheme = ColorScheme.Office2003;
				// ApplyPalette reaches the button through the form's controls, and also sets the
				// form's own BackColor from the palette's control color.
				NUIManager.ApplyPalette(form, palette);
				Assert.Equal(ColorScheme.Office2003, button.Palette.Scheme);
				Assert.Equal(palette.m_ColorTable.m_Control.Color, form.BackColor);
			}
		}

		[Theory]
		[InlineData(typeof(NGroupBox))]
		[InlineData(typeof(NExpander))]
		[InlineData(typeof(NExplorerBar))]
		public void ContainerPassesChangesOfItsNewPaletteOnToItsControls(Type type)
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				Control container = (Control)Activator.CreateInstance(type);
				NExpander child = new NExpander();
				container.Controls.Add(child);
				form.Controls.Add(container);
				NUIPalette palette = new NUIPalette();
				((INPaletteProvider)container).Palette = palette;
				palette.Scheme = ColorScheme.Office2003;
				Assert.Equal(ColorScheme.Office2003, child.Palette.Scheme);
			}
		}

		[Theory]
		[InlineData(typeof(NListBox))]
		[InlineData(typeof(NTabControl))]
		public void ControlTakesTheChangesOfItsNewPalette(Type type)
		{
			using (new ModalCloser())
			using (Control control = (Control)Activator.CreateInstance(type))
			{
				NUIPalette palette = new NUIPalette();
				((INPaletteProvider)control).Palette = palette;
				NColorTable table = new NColorTable();
				table.MenuBack.CustomColor = Color.Red;
				table.m_Control.CustomColor = Color.Red;
				// MenuBack and the control color are both red, so BackColor is red whichever of
				// the two the control takes its back color from.
				palette.SetColorTable(table);
				Assert.Equal(Color.Red, control.BackColor);
			}
		}

		[Fact]
		public void PaletteSavesToXmlAndLoadsBack()
		{
			// A fixed file name in the temp folder, deleted right after loading back and before
			// the checks.
			string path = Path.Combine(Path.GetTempPath(), "k008palette.xml");
			NUIPalette palette = new NUIPalette();
			palette.Scheme = ColorScheme.Office2003;
			palette.SaveToFile(path);
			NPalette back = NPalette.FromFile(path, typeof(NUIPalette));
			File.Delete(path);
			Assert.NotNull(back);
			Assert.Equal(ColorScheme.Office2003, back.Scheme);
			Assert.Equal(palette.m_ColorTable.m_Control.Color, back.m_ColorTable.m_Control.Color);
			// Saving to a path that ends in .txt must throw ArgumentException.
			Assert.Throws<ArgumentException>(() => palette.SaveToFile(Path.ChangeExtension(path, ".txt")));
		}

		[Fact]
		public void PaletteEditorLeavesThePaletteAsItWasWhenClosed()
		{
			NUIPalette palette = new NUIPalette();
			palette.Scheme = ColorScheme.LunaOlive;
			using (ModalCloser closer = new ModalCloser(typeof(PropertyPageForm)))
			{
				// The closer shuts the PropertyPageForm without OK, so the scheme must still be
				// LunaOlive afterwards.
				Assert.NotEqual(DialogResult.OK, palette.ShowEditor());
				Assert.NotNull(closer.Closed);
			}
			Assert.Equal(ColorScheme.LunaOlive, palette.Scheme);
		}

		[Fact]
		public void AboutBoxShowsAndCloses()
		{
			using (ModalCloser closer = new ModalCloser(typeof(NAboutBox)))
			{
				// ShowAbout blocks in the about box until the closer shuts it; Closed then holds
				// that box, so its ProductText can be read.
				NUIManager.ShowAbout();
				Assert.NotNull(closer.Closed);
				Assert.Equal("Nevron UI for .NET", ((NAboutBox)closer.Closed).ProductText);
			}
		}

		// A grid on the form showing the table "t" through this one column.
		static DataGrid ShowGrid(Form form, DataTable table, DataGridColumnStyle column)
		{
			DataGrid grid = new DataGrid();
			DataGridTableStyle tableStyle = new DataGridTableStyle();
			// The style's MappingName must match the table's name "t", or the grid ignores the
			// style and shows default columns.
			tableStyle.MappingName = "t";
			tableStyle.GridColumnStyles.Add(column);
			grid.TableStyles.Add(tableStyle);
			grid.DataSource = table;
			form.Controls.Add(grid);
			form.Show();
			return grid;
		}

		[Fact]
		public void ComboBoxColumnStylePutsTheCellValueInItsControl()
		{
			using (Form form = new Form())
			{
				DataTable table = new DataTable("t");
				table.Columns.Add("fruit", typeof(string));
				table.Rows.Add("Apple");
				// Apple pie is listed before Apple, so a match by prefix would find Apple pie
				// first; setting Apple must give back exactly Apple.
				NDataGridComboBoxColumnStyle column = new NDataGridComboBoxColumnStyle(new ArrayList(new string[] { "Apple pie", "Apple" }), false);
				column.MappingName = "fruit";
				ShowGrid(form, table, column);

				column.SetControlObject("Apple");
				Assert.Equal("Apple", column.GetControlObject());
			}
		}

		[Fact]
		public void DateTimeColumnStyleLeavesAnEmptyCellEmpty()
		{
			using (Form form = new Form())
			{
				DataTable table = new DataTable("t");
				table.Columns.Add("when", typeof(double));
				// A DBNull cell in a double column; ending the edit must leave it DBNull and write
				// no date into it.
				table.Rows.Add(DBNull.Value);
				NDataGridDateTimeColumnStyle column = new NDataGridDateTimeColumnStyle(DataGridDateTimeFormat.Date, "", null);
				column.MappingName = "when";
				DataGrid grid = ShowGrid(form, table, column);

				grid.CurrentCell = new DataGridCell(0, 0);
				// The final false means the edit is not aborted, so the column commits its value.
				grid.EndEdit(column, 0, false);
				Assert.Equal(DBNull.Value, table.Rows[0][0]);
			}
		}
			[Fact]
		public void ColorComboBoxSelectsTheColorAskedFor()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NColorComboBox combo = new NColorComboBox())
			{
				form.Controls.Add(combo);
				form.Show();
				// The color is Transparent before any color has been chosen.
				Assert.Equal(Color.Transparent, combo.Color);
				// The web colors are loaded first, so that red is in the list to be selected.
				combo.PopulateWebColors();
				combo.Color = Color.Red;
				Assert.Equal(Color.Red.ToArgb(), combo.Color.ToArgb());
			}
		}

		[Fact]
		public void TrackBarValueStaysBetweenItsBounds()
		{
			using (new ModalCloser())
			using (NTrackBar bar = new NTrackBar())
			{
				bar.TrackBarElement.Maximum = 50;
				// Setting 80 when the maximum is 50 clamps the value to 50.
				bar.TrackBarElement.Value = 80;
				Assert.Equal(50, bar.TrackBarElement.Value);
			}
		}

		[Fact]
		public void EntryBoxPutsItsControlBesideOrBelowTheLabel()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NEntryBox box = new NEntryBox())
			{
				box.Text = "Name:";
				box.Bounds = new Rectangle(0, 0, 200, 50);
				form.Controls.Add(box);
				form.Show();

				// With the label before the control, the edit control starts to the right of the
				// label and stays within the 200-pixel width.
				box.LabelControlRelation = LabelControlRelation.LabelBeforeControl;
				box.PerformLayout();
				Rectangle beside = box.EditControl.Bounds;
				Assert.True(beside.Left > 0);
				Assert.True(beside.Right <= 200);

				box.LabelControlRelation = LabelControlRelation.LabelAboveControl;
				box.PerformLayout();
				Rectangle below = box.EditControl.Bounds;
				Assert.True(below.Top > 0);
				// With the label above it, the control moves below the label and, having the row
				// to itself, is wider than it was beside the label.
				Assert.True(below.Width > beside.Width);
			}
		}

		[Fact]
		public void RichTextLabelAndLineControlTakeTheirText()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NRichTextLabel label = new NRichTextLabel();
				NLineControl line = new NLineControl();
				label.Text = "<b>bold</b>";
				form.Controls.Add(label);
				form.Controls.Add(line);
				form.Show();
				Pump(50);
				Assert.Equal("<b>bold</b>", label.Text);
			}
		}

		[Fact]
		public void TrialWarningComesOncePerEdition()
		{
			// Reads the private static Hashtable of warned editions through reflection and removes
			// the Full entry, so the first NColorBar warns again whatever earlier tests did.
			System.Collections.Hashtable warned = (System.Collections.Hashtable)typeof(NUIManager)
				.GetField("m_WarnedEditions", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).GetValue(null);
			warned.Remove(Nevron.Utility.EditionType.Full);
			using (ModalCloser closer = new ModalCloser())
			{
				using (NColorBar first = new NColorBar()) { }
				// The closer has counted exactly one lIl1lIlll box, and a second control of the
				// same edition must not add another.
				Assert.Equal(1, closer.Warnings);
				using (NColorBar second = new NColorBar()) { }
				Assert.Equal(1, closer.Warnings);
			}
		}
	}
}
