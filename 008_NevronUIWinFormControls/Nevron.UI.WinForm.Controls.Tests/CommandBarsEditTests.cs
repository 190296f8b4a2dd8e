/*
 * Tests that drive the command bars controls directly: each builds a form with a manager or a
 * pane, arranges commands or saved state, and checks internal fields such as a command's m_State
 * bounds, a toolbar's drag-drop tool or a context's image list. Commands and toolbars come from
 * the Command and AddToolbar helpers in the other part of this partial class. Tests that need
 * layout show the form and call Application.DoEvents first. The state tests write an
 * NCommandBarsState to a stream and read it back, then check that a stream holding an unrelated
 * serialized type is refused on both the stream and the file path.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.UI.WinForm.Controls.Tests
{
	// Command bars: a command pane's rows, a command dragged on its toolbar, the layout written to a
	// stream, the manager's image list and palette, a cloned command's image options.
	public partial class CommandBarsJobTests
	{
		[Fact]
		public void CommandPaneStartsANewRowBelowTheLastShownCommand()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandPane pane = new NCommandPane();
				// H is added second and made invisible before the reset, so only A, B and C are
				// laid out; after the adds, Commands[2] is B.
				NCommand first = Command("A"), hidden = Command("H"), wrapped = Command("C");
				foreach (NCommand command in new[] { first, hidden, Command("B"), wrapped })
					pane.Commands.Add(command);
				hidden.Properties.Visible = false;
				pane.Reset(false);
				// H was placed on the second row while the pane was one command wide. At two a row
				// A and B share the first row and C starts the second.
				pane.Width = 56;
				form.Controls.Add(pane);
				form.Show();

				// B shares A's top, so A and B share the first row and H takes no slot between
				// them.
				Assert.Equal(first.m_State.Bounds.Top, pane.Commands[2].m_State.Bounds.Top);
				// C's top equals A's bottom, so the second row starts directly under the first
				// with no gap.
				Assert.Equal(first.m_State.Bounds.Bottom, wrapped.m_State.Bounds.Top);
			}
		}

		[Fact]
		public void CommandDraggedForwardOnItsToolbarLandsBeforeTheCommandDroppedOn()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NCommand dragged = Command("B"), target = Command("E");
				NDockingToolbar toolbar = AddToolbar(manager, "Standard",
					Command("A"), dragged, Command("C"), Command("D"), target);
				form.Show();
				Application.DoEvents();

				// B is dropped on the left half of E.
				NDragDropTool tool = toolbar.m_DragDropTool;
				// The insert position is set by hand rather than by a real drag over the toolbar;
				// E's index is 4 at this point.
				tool.m_InsertIndex = toolbar.Commands.IndexOf(target);
				tool.m_InsertAfter = false;
				// The data object carries the dragged command itself, and Move is both the allowed
				// and the current effect.
				tool.OnDragDrop(new DragEventArgs(new DataObject(dragged), 0, 0, 0,
					DragDropEffects.Move, DragDropEffects.Move));

				// Taking B out of index 1 shifts E to index 3, so inserting before E gives A C D B
				// E, not A C D E B.
				Assert.Equal("ACDBE", string.Concat(toolbar.Commands.Cast<NCommand>().Select(c => c.Properties.Text)));
			}
		}

		[Fact]
		public void LayoutWrittenToAStreamIsReadBack()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				AddToolbar(manager, "Standard");
				form.Show();
				Application.DoEvents();

				NCommandBarsState state = new NCommandBarsState(manager);
				// Only the toolbars are persisted in this test.
				state.PersistencyFlags = NCommandBarsState.Flags.Toolbars;
				MemoryStream stream = new MemoryStream();
				Assert.True(state.Write(stream));

				// Drawing is added after the write, so a read that restores the written state
				// leaves Standard as the only toolbar.
				AddToolbar(manager, "Drawing");
				// The write leaves the position at the end of the stream, so it is rewound before
				// reading.
				stream.Position = 0;
				Assert.True(state.Read(stream));
				Assert.Equal(new[] { "Standard" }, manager.Toolbars.Cast<NDockingToolbar>().Select(t => t.Text));
			}
		}

		/// <summary>
		/// A serializable type unrelated to the command bars state. Its OnDeserialized callback
		/// sets Built, which tells the test whether a read got as far as constructing it.
		/// </summary>
		[Serializable]
		class NotPartOfAState
		{
			/// <summary>
			/// Static, so it can be checked after the read with no instance at hand; nothing in
			/// this class resets it.
			/// </summary>
			internal static bool Built;
			[OnDeserialized]
			void OnBuilt(StreamingContext context) { Built = true; }
		}

		[Fact]
		public void WholeStateIsReadBackAndATypeItDoesNotHoldIsNotBuilt()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				// (Mono cannot write an image list's image stream, so the state here has none.)
				NCommandBarsManager manager = new NCommandBarsManager(form);
				// A range, a context, a combo with one item and a command with an image give the
				// full state more than toolbars to write.
				manager.Ranges.Add(new NRange());
				manager.Contexts.Add(new NCommandContext());
				NComboBoxCommand combo = new NComboBoxCommand();
				combo.Items.Add("Red");
				NCommand pictured = Command("A");
				pictured.Properties.ImageInfo.Image = new Bitmap(8, 8);
				AddToolbar(manager, "Standard", pictured, combo);
				form.Show();
				Application.DoEvents();

				NCommandBarsState state = new NCommandBarsState(manager);
				MemoryStream stream = new MemoryStream();
				Assert.True(state.Write(stream));
				stream.Position = 0;
				Assert.True(state.Read(stream));
				Assert.Equal("Standard", manager.Toolbars[0].Text);

				// A stream or file that names another type fails to load before that type is built.
				stream = new MemoryStream();
				// The stream now holds only a NotPartOfAState graph, so Read has to return false.
				new BinaryFormatter().Serialize(stream, new NotPartOfAState());
				stream.Position = 0;
				Assert.False(state.Read(stream));
				string path = Path.GetTempFileName();
				// The same bytes are written to a temporary file so that Load with every flag is
				// checked against them too.
				File.WriteAllBytes(path, stream.ToArray());
				Assert.False(state.Load(path, NCommandBarsState.Flags.All));
				File.Delete(path);
				// Neither Read nor Load constructed the foreign type, because its deserialization
				// callback never ran.
				Assert.False(NotPartOfAState.Built);
			}
		}

		[Fact]
		public void ToolbarDockWithoutAManagerIsDisposed()
		{
			using (new ModalCloser())
			{
				// The dock is made with no manager; disposing it must complete and leave it
				// disposed.
				NToolbarDock dock = new NToolbarDock();
				dock.Dispose();
				Assert.True(dock.IsDisposed);
			}
		}

		[Fact]
		public void ManagerImageListGoesToTheContextsThatSetNoneOfTheirOwn()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (ImageList shared = new ImageList())
			using (ImageList own = new ImageList())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NCommandContext plain = new NCommandContext();
				NCommandContext withOwn = new NCommandContext();
				// withOwn gets its own image list before the manager's list is assigned.
				withOwn.Properties.ImageList = own;
				manager.Contexts.Add(plain);
				manager.Contexts.Add(withOwn);

				// The manager's list is assigned only after both contexts are in its Contexts
				// collection.
				manager.ImageList = shared;

				Assert.Same(shared, plain.Properties.ImageList);
				Assert.Same(own, withOwn.Properties.ImageList);
			}
		}

		[Fact]
		public void ManagerPaletteReachesItsToolbarDock()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				NCommandBarsManager manager = new NCommandBarsManager(form);
				NDockingToolbar toolbar = AddToolbar(manager, "Standard", Command("Save"));
				form.Show();
				Application.DoEvents();

				NUIPalette palette = new NUIPalette();
				// Only the Control colour is set, and it is the only value compared below.
				palette.Control = Color.Red;
				manager.ApplyPalette(palette);

				// The dock is the toolbar's parent once the form is shown. ARGB values are
				// compared because Color equality also compares named-colour state.
				Assert.Equal(Color.Red.ToArgb(), ((NToolbarDock)toolbar.Parent).Palette.Control.ToArgb());
			}
		}

		[Fact]
		public void ClonedCommandPropertiesKeepTheirOwnImageInfo()
		{
			NCommandProperties properties = new NCommandProperties();
			NCommandProperties clone = (NCommandProperties)properties.Clone();

			// The clone's alpha is changed; the original must keep 1, which holds only if the
			// clone has an ImageInfo of its own.
			clone.ImageInfo.Alpha = 0.5f;

			Assert.Equal(1f, properties.ImageInfo.Alpha);
		}
	}
}
