using System;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the renderer, the commands and the context menu use for the menu window's own
	/// fields, and the state the window keeps about itself.
	/// </summary>
	public partial class NMenuWindow
	{
		internal ref NMenuOptions m_Properties { get { return ref m_menuOptions; } }
		internal ref NMenuOptions m_MenuOptions { get { return ref m_menuOptions; } }
		internal ref NMenuOptions m_MenuProperties { get { return ref m_menuOptions; } }
		internal ref NCommand m_ParentItem { get { return ref m_parentCommand; } }
		internal ref NCommand OwnerCommand { get { return ref m_parentCommand; } }
		/// <summary>The manager the menu belongs to; a context menu made for a manager sets it.</summary>
		internal ref NCommandBarsManager m_parent { get { return ref m_Manager; } }
		internal ref NCommandBarsManager m_CommandBarsManager { get { return ref m_Manager; } }
		internal ref bool m_ShowTooltips { get { return ref m_bShowTooltips; } }
		internal ref bool m_bShadows { get { return ref m_DropShadow; } }
		internal ref bool m_bShowShadow { get { return ref m_DropShadow; } }
		internal bool m_bIsDisposed { get { return IsDisposed; } }

		/// <summary>The object whose palette the menu takes first (see NContextMenu.GetPalette).</summary>
		internal object m_PaletteOwner;
		/// <summary>Whether the menu stays where it was shown instead of following its form.</summary>
		internal bool m_bFixedLocation;
		internal bool m_bShowAlways;
		internal bool m_extendedSize;
		internal bool m_bDropDownToolbar;
		internal bool m_bActive;
		/// <summary>Whether the menu joins its parent toolbar button with a line in the menu colour.</summary>
		internal bool DrawWhiteLine = true;
		/// <summary>Cleared when the menu's loop ends.</summary>
		internal bool m_bPopped;
		/// <summary>The animation of this menu, taken from its command's menu options.</summary>
		internal MenuAnimation m_Animation;
		/// <summary>The scroll helper CreateScroller makes for the menu.</summary>
		internal NScrollHelper m_ScrollHelper;
		/// <summary>
		/// The tool the presses go to while a command holds the capture: the design-time handler
		/// when there is one, else the mouse tool.
		/// </summary>
		internal CommandParentBehavior m_DragTool
		{
			get { return m_DesignHandler != null ? m_DesignHandler : m_MouseTool; }
		}
		/// <summary>The working area of the screen the last menu was opened on.</summary>
		internal static ref System.Drawing.Rectangle m_CurrentScreenSize { get { return ref s_WorkingArea; } }
	}

	/// <summary>
	/// The scrolling state of a menu window too long for the screen; the menu's scroll buttons
	/// scroll it through NMenuWindow.ScrollCommands.
	/// </summary>
	internal class NScrollHelper
	{
		internal NScrollHelper(NMenuWindow menu)
		{
			m_Menu = menu;
		}

		internal NMenuWindow m_Menu;
	}
}
