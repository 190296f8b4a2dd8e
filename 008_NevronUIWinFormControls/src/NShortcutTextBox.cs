using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The box of the shortcut page where the user presses the new combination: each key press
	/// goes into the edited shortcut, and the box shows the shortcut's text.
	/// </summary>
	[ToolboxItem(false)]
	internal class NShortcutTextBox : TextBox
	{
		internal NShortcutTextBox(NShortcut shortcut)
		{
			m_Shortcut = shortcut;
			Text = shortcut.ToString();
		}

		protected override bool IsInputKey(Keys keyData)
		{
			return true;
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			e.Handled = true;
			e.SuppressKeyPress = true;

			// A modifier pressed alone gives no key yet.
			Keys key = e.KeyCode;
			if (key == Keys.ControlKey || key == Keys.ShiftKey || key == Keys.Menu)
				key = Keys.None;

			m_Shortcut.Key = key;
			m_Shortcut.Modifier = e.Modifiers;
			Text = m_Shortcut.ToString();
		}

		internal NShortcut m_Shortcut;
	}

	/// <summary>
	/// Base of the drop-down editors that show a property page: the page takes the palette of the
	/// edited object.
	/// </summary>
	public class ShortcutEditorBase : UITypeEditor
	{
		protected void ApplyPalette(object instance, NPropertyPage page)
		{
			INPaletteProvider provider = instance as INPaletteProvider;
			NPalette palette = provider != null && provider.Palette != null ? provider.Palette : NUIManager.Palette;
			NUIManager.UpdateChildControls(page, palette);
		}
	}
}
