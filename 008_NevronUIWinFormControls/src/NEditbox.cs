using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The edit portion of an editable NComboBox: a borderless text box that hands its key
	/// messages to the combo first (OnEditBoxMessage), tells the combo of text the user types, and
	/// can put back the text it had before the drop-down opened (UndoText).
	/// </summary>
	[ToolboxItem(false)]
	public class NEditbox : TextBox
	{
		public NEditbox(NComboBox owner)
		{
			m_Owner = owner;
			BorderStyle = BorderStyle.None;
			m_sUndoText = string.Empty;
		}

		/// <summary>
		/// Sets the text as the combo's own (not a user edit), and remembers it for UndoText.
		/// </summary>
		internal void SetText(string text)
		{
			m_sUndoText = text == null ? string.Empty : text;
			Text = text;
		}

		/// <summary>
		/// Puts back the text last set by SetText.
		/// </summary>
		internal void UndoText()
		{
			bool setting = m_bSettingText;
			m_bSettingText = true;
			Text = m_sUndoText;
			m_bSettingText = setting;
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);

			if (!m_bSettingText && m_Owner != null && !m_Owner.m_bDisposed)
				m_Owner.OnTextChangedInternal();

			m_bAfterReturn = false;
		}

		protected override void WndProc(ref Message m)
		{
			if ((m.Msg == WM_KEYDOWN || m.Msg == WM_CHAR) && m_Owner != null && !m_Owner.m_bDisposed)
			{
				if (m_Owner.OnEditBoxMessage(ref m))
					return;
			}

			base.WndProc(ref m);
		}

		protected override void Dispose(bool disposing)
		{
			m_bDisposed = true;
			base.Dispose(disposing);
		}

		internal NComboBox m_Owner;
		internal string m_sUndoText;
		internal bool m_bAfterReturn;
		internal bool m_bSettingText;
		internal bool m_bDisposed;

		const int WM_KEYDOWN = 0x0100;
		const int WM_CHAR = 0x0102;
	}
}
