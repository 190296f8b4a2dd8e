using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The radio button of the controls suite. Not in 008's sources; written here from its caller (the
	/// stroke style editor), which uses it as a plain radio button.
	/// </summary>
	[ToolboxItem(true)]
	public class NRadioButton : RadioButton
	{
	}
}
