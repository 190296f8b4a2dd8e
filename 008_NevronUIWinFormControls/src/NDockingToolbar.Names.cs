using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The other names the dock, its rows and the drag tracker use for a docking toolbar's own
	/// fields.
	/// </summary>
	public partial class NDockingToolbar
	{
		internal ref Point m_DragOffset { get { return ref m_MoveOffset; } }
		/// <summary>The place in its row the toolbar was put at; neighbours pushed aside return to it.</summary>
		internal ref Point m_DockLocation { get { return ref m_DefaultLocation; } }
		internal bool m_IsInLoop { get { return m_bUseMessageHook; } }
		/// <summary>While non-zero, command updates wait (the parent's suspend count).</summary>
		internal ref int m_ChangesPending { get { return ref m_iSuspendCount; } }

		/// <summary>The pendant (chevron) at the end of the toolbar.</summary>
		internal NMenuBarPendant m_PendantCommand;
		/// <summary>The backing field of HasPendantCommand.</summary>
		internal bool m_HasPendant;
		/// <summary>The size the toolbar never shrinks below.</summary>
		internal Size m_MinSize;
		/// <summary>Whether the toolbar may be changed in the customize editor.</summary>
		internal bool m_AllowCustomize;
		/// <summary>Whether the toolbar is painted in the plain control style rather than the palette's.</summary>
		internal bool UseControlPaintStyle;
		internal ref int m_oldRowIndex { get { return ref m_PrefferedRowIndex; } }
		/// <summary>Set on a toolbar shown inside the customize editor; the manager does not refresh it.</summary>
		internal bool m_bInCustomizeMode;
		/// <summary>The dock of the manager on the toolbar's dock edge.</summary>
		internal NToolbarDock m_DockZone { get { return m_Manager.GetDock(m_DockStyle); } }
	}
}
