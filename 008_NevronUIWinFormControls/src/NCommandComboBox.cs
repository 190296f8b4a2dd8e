namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The combo box a combo box command hosts on a toolbar or in a menu.
	/// </summary>
	public class NCommandComboBox : NComboBox
	{
		internal NCommandComboBox(NComboBoxCommand owner)
		{
			m_Owner = owner;
		}

		/// <summary>A combo of this kind standing on a form by itself, hosted by no command.</summary>
		protected NCommandComboBox()
		{
		}

		/// <summary>
		/// A cancelled drop-down gives back the text typed while it was open.
		/// </summary>
		internal bool m_Cancelled
		{
			get { return !m_bKeepText; }
			set { m_bKeepText = !value; }
		}
		internal ref NEditbox m_Edit { get { return ref m_EditControl; } }

		internal NComboBoxCommand m_Owner;
	}
}
