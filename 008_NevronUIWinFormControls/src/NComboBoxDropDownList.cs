/*
 * A combo box list that differs from NComboBoxList only in its renderer, which CreateRendererCore
 * creates as an NComboBoxDropDownListRenderer bound to this list.
 */
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	#region NComboBoxDropDownList
	internal class NComboBoxDropDownList : NComboBoxList
	{
		#region Constructors

		internal NComboBoxDropDownList(NComboBox combo)
			: base(combo)
		{
		}

		#endregion

		#region Protected overrides

		protected override NListBoxRenderer CreateRendererCore()
		{
			return new NComboBoxDropDownListRenderer(this);
		}

		#endregion
	}
	#endregion
}
