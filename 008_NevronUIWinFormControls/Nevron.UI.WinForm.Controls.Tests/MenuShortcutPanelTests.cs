using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.UI.WinForm.Controls.Tests
{
	// A menu keeps a hidden command hidden, the shortcut page removes a
	// conflicting shortcut, a panel follows the palette it is given.
	public class MenuShortcutPanelTests
	{
		[Fact]
		public void MenuKeepsACommandThatIsNotVisibleHidden()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			using (NContextMenu menu = new NContextMenu())
			{
				form.Show();
				NCommand open = new NCommand(), hidden = new NCommand();
				open.Properties.Text = "&Open";
				hidden.Properties.Text = "&Hidden";
				// The hidden command comes first: its bounds lie inside the menu, where Open is laid out.
				hidden.Properties.Visible = false;
				menu.Commands.Add(hidden);
				menu.Commands.Add(open);

				// Show runs the menu loop; the timer looks at the menu and closes it with Escape.
				bool shown = true;
				Timer timer = new Timer();
				timer.Interval = 300;
				timer.Tick += delegate
				{
					timer.Stop();
					shown = hidden.m_State.Visible;
					Message m = Message.Create(form.Handle, 0x0100, (IntPtr)Keys.Escape, IntPtr.Zero);
					((IMessageFilter)menu.m_Menu.Hook).PreFilterMessage(ref m);
				};
				timer.Start();
				menu.Show(new Point(150, 120));
				timer.Dispose();

				Assert.False(shown);
			}
		}

		class Provider : INShortcutProvider
		{
			public NShortcut Shortcut { get; set; }
			public string Description { get { return "Other"; } }
		}

		[Fact]
		public void ShortcutPageRemovesTheShortcutThatUsesTheTypedKeys()
		{
			using (new ModalCloser())
			using (Form form = new Form())
			{
				Provider other = new Provider();
				other.Shortcut = new NShortcut(Keys.K, Keys.Control);
				NShortcutPropertyPage page = new NShortcutPropertyPage(new NShortcut());
				page.shortcutProviders = new ArrayList { other };
				form.Controls.Add(page);
				form.Show();

				// Ctrl+K is typed: the page names the provider that has it, and Remove clears it.
				page.editedShortcut.Key = Keys.K;
				page.editedShortcut.Modifier = Keys.Control;
				page.shortcutTextBox.Text = page.editedShortcut.ToString();
				Button remove = (Button)page.Controls["removeButton"];
				Assert.True(remove.Enabled);
				remove.PerformClick();

				Assert.Equal(Keys.None, other.Shortcut.Key);
				Assert.Equal(Keys.None, other.Shortcut.Modifier);
			}
		}

		[Fact]
		public void PanelFollowsTheColoursOfTheNewPaletteItIsGiven()
		{
			using (new ModalCloser())
			using (NUIPanel panel = new NUIPanel())
			{
				NUIPalette palette = new NUIPalette();
				palette.Control = Color.Red;
				panel.Palette = palette;
				Assert.Equal(Color.Red.ToArgb(), panel.m_FillInfo.m_Color.ToArgb());

				palette.Control = Color.Blue;
				Assert.Equal(Color.Blue.ToArgb(), panel.m_FillInfo.m_Color.ToArgb());
			}
		}
	}
}
