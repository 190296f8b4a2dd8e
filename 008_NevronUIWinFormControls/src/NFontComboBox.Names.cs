namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The font combo as a font combo box command hosts it, and the other names the command and
	/// its context use for the display style.
	/// </summary>
	public partial class NFontComboBox
	{
		internal NFontComboBox(NComboBoxCommand owner) : this()
		{
			m_Owner = owner;
		}

		internal ref FontDisplayStyle m_FontDisplayStyle { get { return ref m_eDisplayStyle; } }
	}
}
