using System.Collections;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the MDI child host uses for its client area's own members.
	/// </summary>
	internal partial class NMdiClientArea
	{
		internal ref NMdiChildHost l1lIll1111 { get { return ref m_Frame; } }
		internal ref bool lIl11I1IIl { get { return ref m_StickToClient; } }
		internal ref bool lIlIllI1Il { get { return ref m_StickyChildren; } }

		/// <summary>Whether the children snap to each other while they are moved.</summary>
		internal bool m_StickyChildren = true;

		internal void lIlIl1I1I(NUIDocument doc, bool activate)
		{
			AddDocument(doc, activate);
		}
		internal void l1lIl1lI1(int newHeight)
		{
			UpdateMinimizedPositions(newHeight);
		}
	}
}
