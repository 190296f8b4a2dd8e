using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The menu bar's own layout flags, and the kinds of its MDI system commands.
	/// </summary>
	public partial class NMenuBar
	{
		internal static readonly NSystemCommandResources s_Resources = new NSystemCommandResources();

		/// <summary>Whether the bar shows a minimize button of its own.</summary>
		internal bool m_bShowMinimize;
		/// <summary>Where the caption starts, set with the bar's size.</summary>
		internal Point m_ptCaption;
	}
}
