/*
 * Title-bar button handler for an MDI child: drawing and state callbacks go to the owner, cast to
 * NMdiChild, while WndProc ignores every message it receives.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{	
	#region NextendedMdiChildTitle Bar

	class NextendedMdiChildTitle : 
		NWindowBuiltInButtons
	{
		#region Constructor / Destructor

		internal NextendedMdiChildTitle(INFrameControl owner):
			base(owner)
		{
		}

		#endregion

		#region Overrides
		
		internal override void DrawBorder()
		{
			((NMdiChild)m_owner).DrawBorder();
		}

		internal override void OnMaximized()
		{
			((NMdiChild)m_owner).OnMaximized();
		}

		internal override void OnRestored()
		{
			((NMdiChild)m_owner).OnRestored();
		}

		internal override void OnRestore(Point pt)
		{
			((NMdiChild)m_owner).Restore();
		}

		internal override void WndProc(ref Message m)
		{
			
		}
		#endregion
	}
	#endregion
}
