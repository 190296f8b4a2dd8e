using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The splitter the editors place between their panes; they use it as a plain Splitter.
	/// </summary>
	public class NSplitter : Splitter
	{
	}
}
