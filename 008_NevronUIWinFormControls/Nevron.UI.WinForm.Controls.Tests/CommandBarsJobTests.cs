/*
 * Tests of the WinForms controls: MDI child hosting, expanders, panel bars, navigation panes, the
 * customize editor, context menus, submenus, menu bars, toolbar docking and floating, layout
 * files, tabs, colour panes and shortcuts. Many tests show a real form and call Pump so layout,
 * timers and animations run before they check bounds, state fields or painted pixels. A shown menu
 * runs a loop that blocks the test thread, so a Timer started beforehand ticks inside that loop,
 * inspects the open menu, and clicks an item through Mouse to end the loop. Non-public members are
 * reached by reflection, through Field and through the protected mouse handlers.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.UI.WinForm.Controls.Tests
{
	// MDI, expander and explorer bar, the customize editor, the context menu; menus on screen where
	// they are asked for, submenus, the menu bar; a toolbar docked left, a layout loaded.
	public partial class CommandBarsJobTests
	{
		/// <summary>
		/// Processes messages for about ms milliseconds, sleeping 10 ms between passes, so that
		/// layout, timers and animations queued on this thread get to run. A plain Sleep would let
		/// none of them run.
		/// </summary>
		static void Pump(int ms)
		{
			DateTime end = DateTime.Now.AddMilliseconds(ms);
			while (DateTime.Now < end) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
		}

		/// <summary>
		/// Makes a command with only its text set; both parts of this class build their commands
		/// here.
		/// </summary>
		static NCommand Command(string text)
		{
			NCommand command = new NCommand();
			command.Properties.Text = text;
			return command;
		}

		// A toolbar of the manager with this name and these commands.
		static NDockingToolbar AddToolbar(NCommandBarsManager manager, string text, params NCommand[] commands)
		{
			// The commands go on the toolbar before the toolbar joins the manager's collection.
			NDockingToolbar toolbar = new NDockingToolbar(manager);
			toolbar.Text = text;
			foreach (NCommand command in commands)
				toolbar.Commands.Add(command);
			manager.Toolbars.Add(toolbar);
			return toolbar;
		}

		[Fact]
		public void MdiHostShowsDocumentsAndTheSystemCommandsActOnTheActiveOne()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NMdiChildHost host = new NMdiChildHost();
				host.Dock = DockStyle.Fill;
				form.Controls.Add(host);
				form.Show();

				NUIDocument first = new NUIDocument("First", new TextBox());
				NUIDocument second = new NUIDocument("Second", new TextBox());
				host.AddDocument(first);
				host.AddDocument(second);
				// Gives the new child windows time to be created and activated.
				Pump(50);

				// Both documents became MDI children of the container.
				Assert.Equal(2, host.m_DocumentContainer.MdiChildren.Length);
				NMdiChild active = host.ActiveChild;
				// The document added last is the active child.
				Assert.Same(second, active.Document);
				Assert.Equal("Second", active.Text);

				// Maximize fills the client area; restore gives the old bounds back.
				Rectangle bounds = active.Bounds;
				// OnMaximized is called directly here instead of setting WindowState.
				active.OnMaximized();
				Assert.Same(active, host.m_DocumentContainer.MaximizedChild);
				Assert.Equal(host.m_DocumentContainer.ClientSize, active.Size);
				NSystemCommand restore = new NSystemCommand(NMenuBar.s_Resources.Restore);
				// A system command made from the menu bar's Restore resource acts on the document
				// stored in m_Document, here the active one.
				restore.m_Document = second;
				restore.PerformClick();
				Assert.Equal(FormWindowState.Normal, active.m_State);
				Assert.Equal(bounds, active.Bounds);

				// Close removes the window; the other document becomes the active one.
				NSystemCommand close = new NSystemCommand(NMenuBar.s_Resources.Close);
				// Closing acts on the second document through the same field.
				close.m_Document = second;
				close.PerformClick();
				Pump(50);
				Assert.Single(host.m_DocumentContainer.MdiChildren);
				Assert.Same(first, host.ActiveChild.Document);
				// The closed document no longer has a host.
				Assert.Null(second.Host);
			}
		}

		// A host on a shown form with the documents Doc1, Doc2, Doc3 (Doc3 in front).
		static NMdiChildHost ShowMdiHost(Form form)
		{
			// The form is sized to 800 by 600 before it is shown, so the client area is large
			// enough to split into thirds for the tile checks.
			NMdiChildHost host = new NMdiChildHost();
			host.Dock = DockStyle.Fill;
			form.Size = new Size(800, 600);
			form.Controls.Add(host);
			form.Show();
			for (int i = 1; i <= 3; i++)
				host.AddDocument(new NUIDocument("Doc" + i, new TextBox()));
			Pump(50);
			return host;
		}

		[Fact]
		public void LayoutMdiTilesAndCascadesTheChildrenAndRestoresAMaximizedOne()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NMdiChildHost host = ShowMdiHost(form);
				NMdiChild[] children = host.m_DocumentContainer.MdiChildren;
				Size area = host.m_DocumentContainer.ClientSize;
				// children[2] is Doc3. It is maximized first so the tile check can confirm that
				// tiling clears the maximized child.
				children[2].WindowState = FormWindowState.Maximized;

				// Side by side, the front-most on the left.
				host.LayoutMdi(MdiLayout.TileVertical);
				// children[1] is Doc2, the middle one. For a client width of 780 it is expected at
				// x 260 with width 520 - 260 = 260. The expected rectangle uses integer division,
				// so an odd width must round the same way.
				Assert.Null(host.m_DocumentContainer.MaximizedChild);
				Assert.Equal(new Rectangle(area.Width / 3, 0, area.Width * 2 / 3 - area.Width / 3, area.Height), children[1].Bounds);

				host.LayoutMdi(MdiLayout.TileHorizontal);
				// The same thirds, taken from the client height, with the middle child in the
				// middle band.
				Assert.Equal(new Rectangle(0, area.Height / 3, area.Width, area.Height * 2 / 3 - area.Height / 3), children[1].Bounds);

				// One caption lower and further right each, the front-most last, all inside the client area.
				host.LayoutMdi(MdiLayout.Cascade);
				// children[0] is Doc1, the back-most, at the origin. Doc2 sits further right and
				// Doc3 lower, and Doc3's right edge meets the client width.
				Assert.Equal(Point.Empty, children[0].Location);
				Assert.True(children[1].Left > children[0].Left && children[2].Top > children[1].Top);
				Assert.Equal(area.Width, children[2].Right);
			}
		}

		[Fact]
		public void NextWindowActivatesTheChildrenInTurnAndKeepsThemMaximized()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NMdiChildHost host = ShowMdiHost(form);
				// Starting from Doc3, moving forward gives Doc2 and then Doc1, and moving back
				// returns to Doc2.
				host.NextWindow(true);
				Assert.Equal("Doc2", host.ActiveChild.Text);
				host.NextWindow(true);
				Assert.Equal("Doc1", host.ActiveChild.Text);
				host.NextWindow(false);
				Assert.Equal("Doc2", host.ActiveChild.Text);

				NMdiChild maximized = host.ActiveChild;
				// Once Doc2 is maximized, moving on maximizes Doc1 in its place and returns Doc2's
				// state to Normal.
				maximized.WindowState = FormWindowState.Maximized;
				host.NextWindow(true);
				Assert.Equal("Doc1", host.ActiveChild.Text);
				Assert.Same(host.ActiveChild, host.m_DocumentContainer.MaximizedChild);
				Assert.Equal(FormWindowState.Normal, maximized.m_State);
			}
		}

		[Fact]
		public void CaptionButtonsOfAChildMaximizeRestoreAndCloseIt()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NMdiChildHost host = ShowMdiHost(form);
				NMdiChild child = host.ActiveChild;
				Rectangle bounds = child.Bounds;

				// The caption buttons set WindowState, or close the form. With no menu bar, the
				// maximized child keeps its caption and the restore box on it.
				child.WindowState = FormWindowState.Maximized;
				// Setting WindowState alone makes the child the container's maximized child,
				// filling its client area.
				Assert.Same(child, host.m_DocumentContainer.MaximizedChild);
				Assert.Equal(host.m_DocumentContainer.ClientSize, child.Size);
				Pump(50);
				// A client area shorter than the window shows that the caption is still drawn on
				// the maximized child.
				Assert.True(child.ClientSize.Height < child.Height, child.ClientSize + " in " + child.Size);
				child.WindowState = FormWindowState.Normal;
				Assert.Null(host.m_DocumentContainer.MaximizedChild);
				// Back to Normal, the child gets its earlier bounds again.
				Assert.Equal(bounds, child.Bounds);

				child.Close();
				Pump(50);
				Assert.DoesNotContain(child, host.m_DocumentContainer.MdiChildren);
				Assert.Equal(2, host.m_DocumentContainer.MdiChildren.Length);
				// After Doc3 closes, Doc2 becomes the active child.
				Assert.Equal("Doc2", host.ActiveChild.Text);
			}
		}

		// A menu bar with File on the form.
		static NMenuBar ShowMenuBar(Form form)
		{
			// Called on a form that ShowMdiHost has already shown; the Pump lets the bar lay out
			// before a child is maximized.
			NCommandBarsManager manager = new NCommandBarsManager(form);
			NMenuBar menu = new NMenuBar(manager);
			menu.Commands.Add(Command("&File"));
			manager.Toolbars.Add(menu);
			Pump(50);
			return menu;
		}

		[Fact]
		public void MaximizedChildPutsItsSystemCommandsOnTheMenuBarAndRestoreTakesThemBack()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				form.Text = "App";
				NMdiChildHost host = ShowMdiHost(form);
				NMenuBar menu = ShowMenuBar(form);
				NMdiChild child = host.ActiveChild;
				Rectangle bounds = child.Bounds;

				// The child's caption goes to the frame, its icon and buttons to the menu bar,
				// where each is drawn; the child keeps no caption of its own.
				child.WindowState = FormWindowState.Maximized;
				// Lets the bar take the child's commands and repaint.
				Pump(50);
				// The icon comes first in this list, followed by the three window buttons, and the
				// indices used below rely on that order.
				System.Collections.ArrayList mdi = menu.Commands.GetCommands(CommandMeaning.Mdi, false);
				Assert.Equal(4, mdi.Count);
				Assert.Equal("App - [Doc3]", form.Text);
				Assert.Equal(child.Size, child.ClientSize);
				using (Bitmap bar = new Bitmap(menu.Width, menu.Height))
				{
					menu.DrawToBitmap(bar, menu.ClientRectangle);
					// The top-left pixel stands for the bar's background colour.
					Color back = bar.GetPixel(0, 0);
					// GetRange(1, 3) skips the icon. Each of the three buttons must lie inside the
					// bar and contain at least one pixel that differs from the background.
					foreach (NSystemCommand command in mdi.GetRange(1, 3))
					{
						Rectangle r = command.m_State.m_Bounds;
						Assert.True(menu.ClientRectangle.Contains(r) && r.Width > 0, r.ToString());
						Assert.Contains(Enumerable.Range(r.Left, r.Width), x => Enumerable.Range(r.Top, r.Height).Any(y => bar.GetPixel(x, y) != back));
					}
				}

				// The bar's restore command gives the child its bounds and the bar its own menu.
				((NCommand)mdi[2]).PerformClick();
				Pump(50);
				// mdi[2] was clicked as restore. Afterwards the bar holds no Mdi commands, the
				// title loses its document suffix, and the child gets its earlier bounds back.
				Assert.Empty(menu.Commands.GetCommands(CommandMeaning.Mdi, false));
				Assert.Equal("App", form.Text);
				Assert.Equal(bounds, child.Bounds);
			}
		}

		[Fact]
		public void ClosingAMaximizedChildFromTheBarLeavesTheNextMaximizedWithItsDocumentOnTheBar()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				form.Text = "App";
				NMdiChildHost host = ShowMdiHost(form);
				NMenuBar menu = ShowMenuBar(form);
				// MdiChildren[1] holds Doc2, the document expected to take over after Doc3 closes.
				NUIDocument next = host.m_DocumentContainer.MdiChildren[1].Document;

				// Doc3 is maximized, and the next line clicks index 3 of its bar commands as the
				// close button.
				host.ActiveChild.WindowState = FormWindowState.Maximized;
				((NCommand)menu.Commands.GetCommands(CommandMeaning.Mdi, false)[3]).PerformClick();
				Pump(50);
				// Doc2's child is now maximized, and the bar's four system commands act on Doc2.
				Assert.Same(next.Host, host.m_DocumentContainer.MaximizedChild);
				System.Collections.ArrayList mdi = menu.Commands.GetCommands(CommandMeaning.Mdi, false);
				Assert.Equal(4, mdi.Count);
				Assert.Same(next, ((NSystemCommand)mdi[3]).m_Document);
				Assert.Equal("App - [Doc2]", form.Text);
			}
		}

		[Fact]
		public void IconOfAMaximizedChildOnTheMenuBarOpensTheSystemMenuBelowItAndItsMinimizeActs()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NMdiChildHost host = ShowMdiHost(form);
				NMenuBar menu = ShowMenuBar(form);
				NMdiChild child = host.ActiveChild;
				child.WindowState = FormWindowState.Maximized;
				Pump(50);
				NCommand icon = (NCommand)menu.Commands.GetCommands(CommandMeaning.Mdi, false)[0];

				// The click runs the system menu's loop; the timer looks at it and clicks Minimize.
				Point below = menu.PointToScreen(new Point(icon.m_State.m_Bounds.Left, icon.m_State.m_Bounds.Bottom)), location = Point.Empty;
				// below is the screen point at the icon's bottom-left, where the system menu has
				// to open.
				Timer timer = new Timer();
				timer.Interval = 300;
				timer.Tick += delegate
				{
					timer.Stop();
					// The origin of the system menu's window is recorded before Minimize, command
					// 3 of that menu, is clicked.
					location = host.m_Menu.m_Menu.PointToScreen(Point.Empty);
					Mouse(host.m_Menu.m_Menu, host.m_Menu.Commands[3], true);
				};
				timer.Start();
				// This click blocks inside the menu loop until the timer's click ends it.
				Mouse(menu, icon, true);
				timer.Dispose();

				Assert.Equal(below, location);
				Assert.Equal(FormWindowState.Minimized, child.m_State);
				// A minimized child leaves no system commands on the bar.
				Assert.Empty(menu.Commands.GetCommands(CommandMeaning.Mdi, false));
			}
		}

		[Fact]
		public void ExpanderCollapsesToItsHeaderAndExpandsBackInAnExplorerBar()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NExplorerBar bar = new NExplorerBar();
				bar.Dock = DockStyle.Fill;
				NExpander expander = new NExpander();
				expander.Text = "Tasks";
				expander.Height = 150;
				bar.Controls.Add(expander);
				form.Controls.Add(bar);
				form.Show();
				Pump(50);

				// header is the bottom of the expander's element bounds, which is the height it
				// should shrink to when collapsed.
				int header = expander.ElementBounds.Bottom;
				expander.State = ExpanderState.Collapsed;
				// Collapsing is animated, hence the one-second pump; expanding waits the same way.
				Pump(1000);
				Assert.Equal(header, expander.Height);

				expander.State = ExpanderState.Expanded;
				Pump(1000);
				Assert.Equal(150, expander.Height);
			}
		}

		[Fact]
		public void PanelBarGivesTheExpandedBandTheHeightTheOtherCaptionsLeave()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NPanelBar bar = new NPanelBar();
				bar.Bounds = new Rectangle(0, 0, 200, 300);
				NBand mail = new NBand();
				NBand notes = new NBand();
				bar.Controls.Add(mail);
				bar.Controls.Add(notes);
				form.Controls.Add(bar);
				form.Show();
				Pump(50);

				// With two 22-pixel captions in a 300-pixel bar, Notes expects 300 - 44 + 22 - 2 =
				// 276: the bar height less both captions, plus its own caption back, less 2 more
				// pixels. Mail collapses to its caption and sits directly above Notes.
				notes.State = BandState.Expanded;
				Pump(50);
				Assert.Equal(BandState.Collapsed, mail.State);
				Assert.Equal(22, mail.Height);
				Assert.Equal(mail.Bottom, notes.Top);
				Assert.Equal(300 - 44 + 22 - 2, notes.Height);
			}
		}

		[Fact]
		public void NavigationPaneShowsOneBandAndItsOptionsDialogListsTheBands()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NNavigationPane pane = new NNavigationPane();
				pane.Bounds = new Rectangle(0, 0, 200, 300);
				NNavigationPaneBand mail = new NNavigationPaneBand();
				mail.Text = "Mail";
				NNavigationPaneBand calendar = new NNavigationPaneBand();
				calendar.Text = "Calendar";
				pane.Controls.Add(mail);
				pane.Controls.Add(calendar);
				form.Controls.Add(pane);
				form.Show();
				Pump(50);

				// At first only the first band shows, and it ends exactly where the button strip
				// begins.
				Assert.True(mail.Visible);
				Assert.False(calendar.Visible);
				Assert.Equal(mail.Bottom, pane.m_Strip.Top);

				// Hiding a band's button takes it off the strip; the other band is shown.
				mail.m_ButtonItem.Visible = false;
				// After Mail's button is hidden, the new layout shows Calendar, and the strip is a
				// single item high.
				pane.PerformLayout();
				Assert.True(calendar.Visible);
				Assert.Equal(pane.m_iItemHeight, pane.m_Strip.Height);

				using (NavigationPaneOptionsDialog dialog = new NavigationPaneOptionsDialog(pane))
				{
					// The list holds both bands in order; Mail's button is hidden, so its item is
					// unchecked.
					dialog.PopulateBandList();
					Assert.Equal(2, dialog.BandList.Items.Count);
					Assert.Equal("Mail", dialog.BandList.Items[0].Text);
					Assert.False(dialog.BandList.Items[0].Checked);
					Assert.True(dialog.BandList.Items[1].Checked);
				}
			}
		}

		[Fact]
		public void CustomizeEditorShowsHidesAndRenamesToolbarsAndEditsTheCommandPressedOnABar()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NCommand save = Command("Save");
				NDockingToolbar toolbar = AddToolbar(manager, "Standard", save);
				form.Show();
				Pump(100);

				// Opening the editor turns on the static Customizing flag and sets the manager's
				// m_Form.
				manager.ShowEditor();
				Assert.True(NCommandBarsManager.Customizing);
				EditorForm editor = manager.m_Form;
				Assert.NotNull(editor);
				// The toolbar list holds the toolbar names as strings.
				int index = editor.m_ToolbarList.Items.IndexOf("Standard");
				Assert.True(index >= 0);

				// Unchecking the selected toolbar in the list hides it; it stays selected, so Rename renames it.
				editor.m_ToolbarList.SelectedIndex = index;
				editor.m_ToolbarList.SetItemChecked(index, false);
				Assert.False(toolbar.Visible);
				editor.m_ToolbarList.SetItemChecked(index, true);
				Assert.Equal(index, editor.m_ToolbarList.SelectedIndex);
				// The rename form is modal, so this timer runs on its loop. It finds the form
				// among the open forms, enters the new name and presses the accept button.
				Timer timer = new Timer();
				timer.Interval = 100;
				timer.Tick += delegate
				{
					foreach (Form f in Application.OpenForms)
						if (f is RenameToolbarForm)
						{
							timer.Stop();
							((Control)Field(f, "m_Name")).Text = "Shapes";
							((Button)f.AcceptButton).PerformClick();
							break;
						}
				};
				timer.Start();
				// The Rename button is the second control in the FlowLayoutPanel on the first tab
				// page.
				Control rename = editor.tabControl.TabPages[0].Controls.OfType<FlowLayoutPanel>().Single().Controls[1];
				((Button)rename).PerformClick();
				timer.Dispose();
				Assert.Equal("Shapes", toolbar.Text);
				Assert.Equal("Shapes", editor.m_ToolbarList.Items[index]);

				// A press on a command of a bar puts it in the Commands page's grid, where its text changes.
				Rectangle bounds = save.m_State.m_Bounds;
				// OnMouseDown is protected, so it is invoked by reflection at the centre of Save's
				// bounds while the editor is open.
				toolbar.GetType().GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
					.Invoke(toolbar, new object[] { new MouseEventArgs(MouseButtons.Left, 1, bounds.X + bounds.Width / 2, bounds.Y + bounds.Height / 2, 0) });
				editor.tabControl.SelectedIndex = 1;
				// The editor's property grid keeps a WinForms PropertyGrid in its m_PropertyGrid
				// field.
				PropertyGrid grid = (PropertyGrid)Field(editor.propertyGrid, "m_PropertyGrid");
				Assert.Same(save, grid.SelectedObject);
				GridItem item = grid.SelectedGridItem;
				while (item.Parent != null)
					item = item.Parent;
				// The root's items are the categories.
				GridItem properties = item.GridItems.Cast<GridItem>().SelectMany(c => c.GridItems.Cast<GridItem>()).First(i => i.Label == "Properties");
				// The Text entry sits under the Properties entry. Setting it through its
				// descriptor on the parent's value changes the command's own text.
				GridItem text = properties.GridItems.Cast<GridItem>().First(i => i.Label == "Text");
				text.PropertyDescriptor.SetValue(text.Parent.Value, "Save As");
				Assert.Equal("Save As", save.Properties.Text);

				// Closing the editor clears both the Customizing flag and the manager's form.
				editor.Close();
				Assert.False(NCommandBarsManager.Customizing);
				Assert.Null(manager.m_Form);
			}
		}
	
		// A form at (50, 50) with the focus in a text box, as a program's main window is.
		static Form FocusedForm()
		{
			// A Manual start position makes the given bounds take effect. Focus is set after Show,
			// because a control cannot take focus before its form is visible.
			Form form = new Form();
			form.StartPosition = FormStartPosition.Manual;
			form.Bounds = new Rectangle(50, 50, 400, 300);
			TextBox box = new TextBox();
			form.Controls.Add(box);
			form.Show();
			box.Focus();
			Pump(50);
			return form;
		}

		// The pointer moves onto the command; with click, the left button goes down and up there.
		static void Mouse(Control parent, NCommand command, bool click)
		{
			// Client coordinates of the command's centre: bounds (10, 4, 40, 20) give the point
			// (30, 14). The real cursor is moved there as well.
			Rectangle r = command.m_State.m_Bounds;
			Point p = new Point(r.X + r.Width / 2, r.Y + r.Height / 2);
			Cursor.Position = parent.PointToScreen(p);
			// The handlers are protected and run in order: move, down, up. A move alone carries no
			// button.
			foreach (string name in click ? new[] { "OnMouseMove", "OnMouseDown", "OnMouseUp" } : new[] { "OnMouseMove" })
				parent.GetType().GetMethod(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic, null, new[] { typeof(MouseEventArgs) }, null)
					.Invoke(parent, new object[] { new MouseEventArgs(click ? MouseButtons.Left : MouseButtons.None, 1, p.X, p.Y, 0) });
		}

		[Fact]
		public void ContextMenuShowsAtTheScreenPointAndAClickedItemRaisesCommandClick()
		{
			using (new ModalCloser())
			using (Form form = FocusedForm())
			using (NContextMenu menu = new NContextMenu())
			{
				NCommand open = Command("&Open");
				NCommand print = Command("Print the whole document");
				menu.Commands.Add(open);
				menu.Commands.Add(print);
				NCommand clicked = null;
				menu.CommandClick += delegate(object sender, CommandEventArgs e) { clicked = e.Command; };

				// Show runs the menu loop; the timer looks at the menu and clicks an item.
				Point at = new Point(150, 120), location = Point.Empty;
				// at is the screen point where the menu's top-left corner has to land.
				bool shown = false;
				int textWidth = 0;
				Timer timer = new Timer();
				timer.Interval = 300;
				timer.Tick += delegate
				{
					timer.Stop();
					location = menu.m_Menu.PointToScreen(Point.Empty);
					shown = OnScreen.Shows(menu.m_Menu);
					// The caption is measured in the menu's font while the menu is open, and the
					// item must come out wider than its caption.
					textWidth = TextRenderer.MeasureText(print.Properties.Text, menu.m_Menu.Font).Width;
					Mouse(menu.m_Menu, print, true);
				};
				timer.Start();
				menu.Show(at);
				timer.Dispose();

				Assert.Equal(at, location);
				Assert.True(shown);
				Assert.True(print.m_State.m_Bounds.Width > textWidth);
				Assert.Same(print, clicked);
				// LoopEntered is false, so the click ended the menu loop before Show returned.
				Assert.False(menu.m_Menu.LoopEntered);
			}
		}

		[Fact]
		public void SubmenuOpensOverItsItemAndItsItemsAnswerTheMouseAndEnter()
		{
			using (new ModalCloser())
			using (Form form = FocusedForm())
			using (NContextMenu menu = new NContextMenu())
			{
				NCommand more = Command("&More"), one = Command("&One"), two = Command("&Two");
				more.Commands.Add(one);
				more.Commands.Add(two);
				menu.Commands.Add(more);
				System.Collections.Generic.List<NCommand> clicked = new System.Collections.Generic.List<NCommand>();
				menu.CommandClick += delegate(object sender, CommandEventArgs e) { clicked.Add(e.Command); };

				// The pointer rests on More till its submenu opens; then Two is clicked (resting on
				// it opens nothing), or Down and Enter choose One.
				foreach (bool byMouse in new[] { true, false })
				{
					// The first pass clicks with the mouse and the second uses the keyboard. Each
					// pass starts its own timer and opens the menu again.
					bool shown = false, plain = true;
					int ticks = 0;
					Timer timer = new Timer();
					timer.Interval = 400;
					timer.Tick += delegate
					{
						// Tick 1 rests the pointer on More. Tick 2 checks that its submenu is
						// shown and, in the mouse pass, rests on Two. Tick 3 stops the timer and
						// acts.
						if (++ticks == 1)
						{
							Mouse(menu.m_Menu, more, false);
							return;
						}
						if (ticks == 2)
						{
							shown = more.m_Menu != null && OnScreen.Shows(more.m_Menu);
							if (byMouse)
								Mouse(more.m_Menu, two, false);
							return;
						}
						timer.Stop();
						if (byMouse)
						{
							// Two has no commands of its own, so resting on it must leave it
							// without a menu.
							plain = two.m_Menu == null;
							Mouse(more.m_Menu, two, true);
							return;
						}
						// The keys are fed straight to the menu's message filter as WM_KEYDOWN
						// messages, 0x0100, one for each key.
						IMessageFilter hook = (IMessageFilter)menu.m_Menu.Hook;
						foreach (Keys key in new[] { Keys.Down, Keys.Enter })
						{
							Message m = Message.Create(form.Handle, 0x0100, (IntPtr)key, IntPtr.Zero);
							hook.PreFilterMessage(ref m);
						}
					};
					timer.Start();
					menu.Show(new Point(150, 120));
					timer.Dispose();
					Assert.True(shown);
					Assert.True(plain);
				}
				// The mouse pass clicked Two and the keyboard pass chose One, in that order.
				Assert.Equal(new[] { two, one }, clicked);
			}
		}

		[Fact]
		public void MenuBarPutsItsMenusSideBySideAndAClickedOneDropsDown()
		{
			using (new ModalCloser())
			using (Form form = FocusedForm())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NMenuBar bar = new NMenuBar(manager);
				NCommand file = Command("&File"), edit = Command("&Edit"), copy = Command("&Copy");
				file.Commands.Add(Command("&New"));
				edit.Commands.Add(copy);
				bar.Commands.Add(file);
				bar.Commands.Add(edit);
				manager.Toolbars.Add(bar);
				NCommand clicked = null;
				manager.CommandClicked += delegate(object sender, CommandEventArgs e) { clicked = e.Command; };
				Pump(100);
				// File lies to the left of Edit, with no overlap.
				Assert.True(file.m_State.m_Bounds.Right <= edit.m_State.m_Bounds.Left);

				// The click runs the menu loop; the timer looks at Edit's menu and clicks Copy.
				bool shown = false;
				// below is set one pixel above Edit's bottom in screen coordinates; Edit's menu
				// has to open at that point.
				Point below = Point.Empty, location = Point.Empty;
				Timer timer = new Timer();
				timer.Interval = 300;
				timer.Tick += delegate
				{
					timer.Stop();
					shown = edit.m_Menu != null && OnScreen.Shows(edit.m_Menu);
					below = bar.PointToScreen(new Point(edit.m_State.m_Bounds.Left, edit.m_State.m_Bounds.Bottom - 1));
					location = edit.m_Menu.PointToScreen(Point.Empty);
					Mouse(edit.m_Menu, copy, true);
				};
				timer.Start();
				Mouse(bar, edit, true);
				timer.Dispose();

				Assert.True(shown);
				Assert.Equal(below, location);
				// The click inside the submenu reaches the manager's CommandClicked with Copy.
				Assert.Same(copy, clicked);
			}
		}

		[Fact]
		public void ToolbarOnAFormDocksAndItsCommandsRaiseCommandClicked()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NCommand save = Command("Save");
				NDockingToolbar toolbar = AddToolbar(manager, "Standard", save);
				NCommand clicked = null;
				manager.CommandClicked += delegate(object sender, CommandEventArgs e) { clicked = e.Command; };
				form.Show();
				Pump(100);

				// Once shown, the toolbar sits in an NToolbarDock docked at the top, and Save has
				// been laid out.
				Assert.IsType<NToolbarDock>(toolbar.Parent);
				Assert.Equal(DockStyle.Top, toolbar.Parent.Dock);
				Assert.False(save.m_State.m_Bounds.IsEmpty);

				// PerformClick reaches the manager's CommandClicked without any mouse input.
				save.PerformClick();
				Assert.Same(save, clicked);
			}
		}

		[Fact]
		public void TwoToolbarsAndAMenuBarDockedTopAreAllVisible()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NDockingToolbar standard = AddToolbar(manager, "Standard", Command("Save"));
				NDockingToolbar drawing = AddToolbar(manager, "Drawing", Command("Line"));
				NMenuBar menu = new NMenuBar(manager);
				menu.Commands.Add(Command("&File"));
				manager.Toolbars.Add(menu);
				form.Show();
				Pump(300);

				// The two toolbars share a row side by side, the menu bar has a row of its own, and
				// the dock holds both rows.
				Control dock = menu.Parent;
				// All three bars have one parent, the dock.
				Assert.Same(dock, standard.Parent);
				Assert.Same(dock, drawing.Parent);
				Assert.NotSame(menu.m_Row, standard.m_Row);
				Assert.Same(standard.m_Row, drawing.m_Row);
				Assert.Equal(standard.Top, drawing.Top);
				Assert.True(standard.Right <= drawing.Left);
				// The dock is exactly as tall as the menu row plus the toolbar row plus one pixel.
				Assert.Equal(menu.Height + standard.Height + 1, dock.Height);
				foreach (Control bar in new Control[] { standard, drawing, menu })
					Assert.True(dock.ClientRectangle.Contains(bar.Bounds), bar.Text + " " + bar.Bounds);
				Assert.False(menu.Bounds.IntersectsWith(standard.Bounds));
			}
		}

		[Fact]
		public void ToolbarLayoutIsSavedToAFileAndRestoredInPlaceOfTheToolbarsShown()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NDockingToolbar toolbar = AddToolbar(manager, "Standard");
				form.Show();
				Pump(100);

				// A temporary file path; the finally block deletes the file whatever the outcome.
				string path = System.IO.Path.GetTempFileName();
				try
				{
					NCommandBarsState state = new NCommandBarsState(manager);
					Assert.True(state.Save(path, NCommandBarsState.Flags.Toolbars));

					// Loading builds the toolbars again from the file, shown and docked as saved;
					// the toolbars shown before (one added after the save) leave their docks.
					NDockingToolbar drawing = AddToolbar(manager, "Drawing");
					// Standard is hidden before the load, to check that the restored toolbar comes
					// back visible as it was saved.
					toolbar.Visible = false;
					Assert.True(state.Load(path, NCommandBarsState.Flags.Toolbars));
					// Only the saved toolbar remains, and Drawing, added after the save, is gone.
					Assert.Equal(1, manager.Toolbars.Count);
					NDockingToolbar restored = manager.Toolbars[0];
					Assert.Equal("Standard", restored.Text);
					Assert.True(restored.Visible);
					Assert.Equal(DockStyle.Top, restored.m_DockStyle);
					Assert.Null(toolbar.Parent);
					Assert.Null(drawing.Parent);
					// The dock holds the restored toolbar and nothing else.
					Assert.Equal(new Control[] { restored }, restored.Parent.Controls.Cast<Control>());
				}
				finally
				{
					System.IO.File.Delete(path);
				}
			}
		}
	
		[Fact]
		public void TabControlSelectsThePageWhoseTabIsPressed()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NTabControl tabs = new NTabControl();
				tabs.Dock = DockStyle.Fill;
				NTabPage first = new NTabPage();
				first.Text = "First";
				NTabPage second = new NTabPage();
				second.Text = "Second";
				tabs.TabPages.Add(first);
				tabs.TabPages.Add(second);
				form.Controls.Add(tabs);
				form.Show();
				Pump(100);

				Assert.Same(first, tabs.SelectedTab);
				// The strip is reached through the tab host; m_Tabs[1] is the Second tab.
				NTabStrip strip = tabs.tabHost.m_TabStrip;
				NTab tab = strip.m_Tabs[1];
				Assert.False(tab.m_Bounds.IsEmpty);
				// The strip hit-tests the press against the tab bounds.
				Point inside = new Point(tab.m_Bounds.Left + tab.m_Bounds.Width / 2, tab.m_Bounds.Top + tab.m_Bounds.Height / 2);
				// The centre of the tab's bounds hits that tab, while a point off the strip hits
				// none.
				Assert.Same(tab, strip.m_Tabs.TabFromPoint(inside));
				Assert.Null(strip.m_Tabs.TabFromPoint(new Point(-5, -5)));

				// OnMouseDown is protected, so it is invoked by reflection at the tab's centre.
				strip.GetType().GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
					.Invoke(strip, new object[] { new MouseEventArgs(MouseButtons.Left, 1, inside.X, inside.Y, 0) });
				Pump(50);
				Assert.Same(second, tabs.SelectedTab);
				Assert.True(second.Visible);
				Assert.False(first.Visible);
			}
		}

		[Fact]
		public void ColorPaneTakesAColourFromItsSwatchesAndRaisesColorChanged()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NColorPane pane = new NColorPane();
				form.Controls.Add(pane);
				form.Show();
				Pump(50);

				int changes = 0;
				pane.ColorChanged += delegate { changes++; };
				pane.Color = Color.Red;
				// ARGB values are compared, since Color equality also compares named-colour state.
				Assert.Equal(Color.Red.ToArgb(), pane.Color.ToArgb());
				Assert.Equal(1, changes);

				// Setting the same colour again changes nothing.
				pane.Color = Color.Red;
				// The count stays at 1.
				Assert.Equal(1, changes);
			}
		}
	
		[Fact]
		public void ToolbarCommandRunsOnItsShortcutAndShowsItInModifierOrder()
		{
			// The modifiers print in the order Ctrl, Shift, Alt, whatever order they were combined
			// in; with no key, the shortcut prints None.
			Assert.Equal("Ctrl+Shift+Alt+F5", new NShortcut(Keys.F5, Keys.Alt | Keys.Shift | Keys.Control).ToString());
			Assert.Equal("None", new NShortcut(Keys.None, Keys.Control).ToString());

			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NDockingToolbar toolbar = new NDockingToolbar(manager);
				NCommand save = Command("Save");
				save.Properties.Shortcut = new NShortcut(Keys.S, Keys.Control);
				toolbar.Commands.Add(save);
				manager.Toolbars.Add(toolbar);
				int clicks = 0;
				save.Click += delegate { clicks++; };
				form.Show();
				Pump(50);

				// S without Ctrl matches no shortcut and returns false. With Ctrl it matches Save,
				// which runs once.
				Assert.False(manager.Toolbars.ProcessShortcut(new KeyEventArgs(Keys.S)));
				Assert.True(manager.Toolbars.ProcessShortcut(new KeyEventArgs(Keys.S | Keys.Control)));
				Assert.Equal(1, clicks);
			}
		}
	
		/// <summary>
		/// Reads a non-public instance field by name. GetField returns null for an unknown name,
		/// and the GetValue call then throws a NullReferenceException.
		/// </summary>
		static object Field(object o, string name)
		{
			return o.GetType().GetField(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(o);
		}

		[Fact]
		public void NewToolbarDialogAddsANamedToolbarAndRenameChangesItsName()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NDockingToolbar custom = AddToolbar(manager, "My Custom");
				form.Show();
				Pump(50);

				using (NewToolbarDialog dialog = new NewToolbarDialog(manager.Toolbars))
				{
					// One toolbar already has "Custom" in its name, so the next proposed name is "Custom 2".
					Assert.Equal("Custom 2", dialog.CreateName());
					((Control)Field(dialog, "m_tbName")).Text = "Drawing";
					((NComboBox)Field(dialog, "m_cbDock")).SelectedIndex = 1;
					// CreateToolbar is called without showing the dialog; dock index 1 is expected
					// to give a toolbar docked left.
					dialog.CreateToolbar();
				}
				Assert.Equal(2, manager.Toolbars.Count);
				NDockingToolbar added = manager.Toolbars[1];
				Assert.Equal("Drawing", added.Text);
				Assert.Equal(DockStyle.Left, added.m_DockStyle);

				using (RenameToolbarForm rename = new RenameToolbarForm(added))
				{
					((Control)Field(rename, "m_Name")).Text = "Shapes";
					// ButtonOKClick is the non-public OK handler, invoked directly with a null
					// sender.
					rename.GetType().GetMethod("ButtonOKClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
						.Invoke(rename, new object[] { null, EventArgs.Empty });
					Assert.Equal(DialogResult.OK, rename.DialogResult);
				}
				Assert.Equal("Shapes", added.Text);
			}
		}
	
		[Fact]
		public void ToolbarFloatsInItsOwnWindowAndDocksOnAnotherEdge()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				// Set up the way designer code does it: floating needs an initialized manager.
				NCommandBarsManager manager = new NCommandBarsManager(form);
				// The toolbar is added between BeginInit and EndInit.
				manager.BeginInit();
				NCommand save = Command("Save");
				NDockingToolbar toolbar = AddToolbar(manager, "Standard", save);
				manager.EndInit();
				form.Show();
				Pump(100);

				// Setting Dock to None moves the toolbar into a visible floating form and takes it
				// out of any row.
				toolbar.Dock = DockStyle.None;
				Pump(50);
				Form window = toolbar.Parent as Form;
				Assert.NotNull(window);
				Assert.True(window.Visible);
				Assert.Null(toolbar.m_Row);

				// Docking it left puts it back into a row of an NToolbarDock docked left, and the
				// floating form is disposed.
				toolbar.Dock = DockStyle.Left;
				Pump(50);
				Assert.IsType<NToolbarDock>(toolbar.Parent);
				Assert.Equal(DockStyle.Left, toolbar.Parent.Dock);
				Assert.NotNull(toolbar.m_Row);
				Assert.True(window.IsDisposed);
			}
		}

		[Fact]
		public void ControlHostCommandPageShowsTheBeginGroupOfItsCommand()
		{
			using (new ModalCloser())
			{
				NControlHostCommand command = new NControlHostCommand();
				command.Properties.BeginGroup = true;
				NPropertyPage page = command.PropertyPage;
				// The page has exactly one check box, and it reflects BeginGroup.
				Assert.True(page.Controls.OfType<NCheckBox>().Single().Checked);
			}
		}

		[Fact]
		public void ToolbarDockedLeftStacksItsCommandsInAColumnWithTheirCaptions()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NDockingToolbar toolbar = new NDockingToolbar(manager);
				toolbar.Dock = DockStyle.Left;
				foreach (string text in new string[] { "New", "Open", "Save" })
				{
					NCommand command = Command(text);
					// The Text style gives each command a caption to draw.
					command.Properties.Style = CommandStyle.Text;
					toolbar.Commands.Add(command);
				}
				manager.Toolbars.Add(toolbar);
				form.Show();
				Pump(100);

				// Taller than wide and within its dock, each command below the one before, and each
				// caption drawn inside its own command (its ink has far less red than the light bar).
				Assert.Equal(DockStyle.Left, toolbar.Parent.Dock);
				// Each hit rectangle is taller than wide and starts at or below the bottom of the
				// one before it.
				Assert.True(toolbar.Height > toolbar.Width, toolbar.Bounds.ToString());
				Assert.True(toolbar.Width <= toolbar.Parent.Width);
				using (Bitmap bmp = new Bitmap(toolbar.Width, toolbar.Height))
				{
					toolbar.DrawToBitmap(bmp, new Rectangle(0, 0, bmp.Width, bmp.Height));
					Rectangle previous = Rectangle.Empty;
					foreach (NCommand command in toolbar.Commands.GetCommands(CommandMeaning.Default, false))
					{
						Rectangle r = command.m_State.m_HitRect;
						Assert.True(r.Top >= previous.Bottom && r.Height > r.Width, command.Properties.Text + " " + r);
						int ink = 0;
						for (int y = r.Top; y < r.Bottom; y++)
							for (int x = r.Left; x < r.Right; x++)
								if (bmp.GetPixel(x, y).R < 100)
									ink++;
						// A pixel whose red is below 100 counts as ink. More than 20 such pixels
						// inside a rectangle show that a caption was drawn there.
						Assert.True(ink > 20, command.Properties.Text + " ink " + ink);
						previous = r;
					}
				}
			}
		}

		[Fact]
		public void MenuBarTakesTheMdiButtonsOfTheDocumentAndGivesThemBack()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NMenuBar menu = new NMenuBar(manager);
				NCommand file = Command("&File");
				menu.Commands.Add(file);
				manager.Toolbars.Add(menu);
				form.Text = "App";
				form.Show();
				Pump(50);

				NUIDocument doc = new NUIDocument("Report", new TextBox());
				// SetMenu is called through the INMdiMenuTarget interface.
				INMdiMenuTarget target = menu;
				target.SetMenu(doc);
				System.Collections.ArrayList mdi = menu.Commands.GetCommands(CommandMeaning.Mdi, false);
				Assert.Equal(4, mdi.Count);
				foreach (NSystemCommand command in mdi)
					Assert.Same(doc, command.m_Document);
				// The icon goes in front of the menu commands, the window buttons after them.
				Assert.Same(mdi[0], menu.Commands[0]);
				// File sits after the icon at index 0 and before the first window button.
				int fileIndex = menu.Commands.IndexOf(file);
				Assert.True(fileIndex > 0 && fileIndex < menu.Commands.IndexOf((NCommand)mdi[1]));

				// SetMenu(null) removes all four commands, leaves File among the default commands,
				// and keeps the title unchanged.
				target.SetMenu(null);
				Assert.Empty(menu.Commands.GetCommands(CommandMeaning.Mdi, false));
				Assert.Contains(file, menu.Commands.GetCommands(CommandMeaning.Default, false).ToArray());
				Assert.Equal("App", form.Text);
			}
		}
	}
}
