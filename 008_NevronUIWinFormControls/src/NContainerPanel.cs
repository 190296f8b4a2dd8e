using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The plain panel a tab control's tab host keeps its scroll and close buttons in.
	/// </summary>
	[System.ComponentModel.ToolboxItem(false)]
	internal class NContainerPanel : Panel
	{
		public NContainerPanel()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			SetStyle(ControlStyles.Selectable, false);
		}
	}
}
