using System.Collections;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the MDI child host uses for its client area's own members.
	/// </summary>
	internal partial class NMdiClientArea
	{
		/// <summary>Whether the children snap to each other while they are moved.</summary>
		internal bool m_StickyChildren = true;
	}
}
