using System.Collections;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The other names the toolbars, docks, data classes and message filter use for the command
	/// bars manager's own members.
	/// </summary>
	public partial class NCommandBarsManager
	{
		internal ref NDockingToolbarCollection m_Toolbars { get { return ref m_arrToolbars; } }
		internal ref NDockingToolbarCollection m_ToolBars { get { return ref m_arrToolbars; } }
		internal ref ArrayList m_BarDocks { get { return ref m_arrDocks; } }

		internal ref NCommandManager m_Contexts { get { return ref m_CommandManager; } }
		internal ref NCommandManager m_CommandBars { get { return ref m_CommandManager; } }
		internal ref NCommandManager m_Repository { get { return ref m_CommandManager; } }

		internal ref ScrollableControl m_Parent { get { return ref m_ParentControl; } }
		internal ref ScrollableControl m_HostControl { get { return ref m_ParentControl; } }
		internal ref ScrollableControl SchemaBasedControl { get { return ref m_ParentControl; } }

		internal bool IsDesignMode { get { return IsInDesignMode; } }
		internal ref bool IsInitialized { get { return ref m_bInitialized; } }
		internal ref bool m_bIsCommandBars { get { return ref m_bInDesignMode; } }
		/// <summary>The command picked up for dragging while customizing.</summary>
		internal ref NCommand DraggedCommand { get { return ref m_oCurrentCommand; } }

		/// <summary>
		/// Takes a disposed toolbar out of the manager's toolbars.
		/// </summary>
		internal void OnToolbarDisposed(NDockingToolbar tb)
		{
			RemoveToolbar(tb);
		}
		/// <summary>
		/// Closes the menus dropped down from the toolbars; with clearEditable also deselects the
		/// command being edited.
		/// </summary>
		internal void HidePopup(bool clearEditable)
		{
			ClearSubmenues(clearEditable);
		}
		/// <summary>
		/// The 2007 look, where toolbars run no menu loop of their own; this version draws the
		/// earlier look.
		/// </summary>
		internal static bool m_bUse2007Style;
		/// <summary>Turns the menu animations of every manager off.</summary>
		internal static bool DisableAnimations;
		/// <summary>Set while a designer edits hosted controls in place; nothing sets it at run time.</summary>
		internal static bool MiniDesignerActive;
		/// <summary>Set while the bars run a menu loop started from the keyboard.</summary>
		internal static bool IsMenuMode;
		/// <summary>The shortcut list the command contexts of the manager share.</summary>
		internal System.Collections.ArrayList m_ShortcutList = new System.Collections.ArrayList();
		/// <summary>Bars and menus accept dropped commands while the bars are customized.</summary>
		internal static bool c_AllowDrop { get { return s_bCustomizing; } }
		/// <summary>Brings the open customize editor up to date with the toolbars.</summary>
		internal void UpdateToolbarsState()
		{
			if (m_Form != null)
				m_Form.FillToolbars();
		}
		internal static bool s_bAllowDragUndockBars { get { return s_bCustomizing; } }
	}
}
