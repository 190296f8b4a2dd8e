using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
#if LicenseLevel_Complete
	/// <summary>
	/// An event arguments used when the check state of an item is about to be checked/unchecked
	/// </summary>
	public class NListBoxItemCheckEventArgs : System.EventArgs
	{
		#region Constructors

		public NListBoxItemCheckEventArgs(NListBoxItem item, bool check)
		{ 
			m_Item = item;
			m_Checked = check;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the item whose check state is about to be changed
		/// </summary>
		public NListBoxItem Item
		{
			get
			{
				return m_Item;
			}
		}
		/// <summary>
		/// Gets or sets a boolean value indicating if the item is checked
		/// </summary>
		public bool Checked
		{
			get
			{
				return m_Checked;
			}
			set
			{
				m_Checked = value;
			}
		}

		#endregion

		#region Fields

		private NListBoxItem m_Item;
		private bool m_Checked;
		#endregion
	}
#endif
}
