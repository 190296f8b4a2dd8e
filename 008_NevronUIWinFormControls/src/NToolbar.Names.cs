using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the toolbar uses for its parent's fields, and the toolbar's own flags.
	/// </summary>
	public partial class NToolbar
	{
		/// <summary>The smallest command slot; a command is never measured smaller.</summary>
		internal ref Size m_CommandMinSize { get { return ref m_CommandSize; } }
		/// <summary>The image size a command slot is measured around.</summary>
		internal ref Size m_CommandMaxSize { get { return ref m_ImageSize; } }

		/// <summary>Whether the toolbar shows a caption row above its commands.</summary>
		internal bool m_bPendant;
		/// <summary>Set while the menu loop runs, so that a cleared drop does not end it.</summary>
		internal bool m_bIgnoreHovered;
		internal bool m_bInvalidateHostsInVisibleOnly;
		internal ref bool m_bInLoop { get { return ref m_bUseMessageHook; } }

		/// <summary>What a press on the gripper does before the toolbar moves.</summary>
		internal NToolbarDockInfo m_dockInfo = new NToolbarDockInfo();
		/// <summary>The context the toolbar's loop is hooked to in the 2007 look.</summary>
		internal object m_hookedContext;
	}

	/// <summary>
	/// Handles a press on a toolbar's gripper: only the left button moves the toolbar; in design
	/// mode it remembers the toolbar and the parent it is moved in.
	/// </summary>
	internal class NToolbarDockInfo
	{
		/// <summary>Returns true when the press is taken here and the toolbar must not move.</summary>
		internal bool OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			return e.Button != System.Windows.Forms.MouseButtons.Left;
		}
		internal void AttachToParentAndControl(NToolbar toolbar)
		{
			m_Toolbar = toolbar;
			m_Parent = toolbar.Parent;
		}
		internal void UnhookContext()
		{
			if (m_Toolbar != null)
				m_Toolbar.m_hookedContext = null;
		}

		internal NToolbar m_Toolbar;
		internal System.Windows.Forms.Control m_Parent;
	}
}
