using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the callers use for the command properties' own fields.
	/// </summary>
	public partial class NCommandProperties
	{
		internal ref bool m_bSeperated { get { return ref m_bBeginGroup; } }
		internal ref bool m_BeginGroup { get { return ref m_bBeginGroup; } }
		internal ref bool m_fBeginGroup { get { return ref m_bBeginGroup; } }
		internal ref bool m_bItemStartGroup { get { return ref m_bBeginGroup; } }

		internal ref int m_uiIdentifier { get { return ref m_nID; } }
		internal ref int m_ID { get { return ref m_nID; } }
		internal ref int m_nId { get { return ref m_nID; } }

		internal ref int m_ImageIndex { get { return ref m_nImageIndex; } }
		internal ref int m_iImageIndex { get { return ref m_nImageIndex; } }
		internal ref int m_PressedImageIndex { get { return ref m_nPressedImageIndex; } }
		internal ref int m_iPressedImageIndex { get { return ref m_nPressedImageIndex; } }
		internal ref int m_SelectedImageIndex { get { return ref m_nSelectedImageIndex; } }
		internal ref int m_iHotImageIndex { get { return ref m_nSelectedImageIndex; } }

		internal ref string m_sTooltip { get { return ref m_sTooltipText; } }
		internal ref ImageList m_oImageList { get { return ref m_ImageList; } }
		internal ref ImageList m_Image { get { return ref m_ImageList; } }
		internal ref bool m_Selectable { get { return ref m_bSelectable; } }

		internal ref ShowArrowStyle m_eShowArrowStyle { get { return ref m_ShowArrowStyle; } }
		internal ref ShowArrowStyle m_ShowArrow { get { return ref m_ShowArrowStyle; } }
		internal ref ShowArrowStyle m_Arrow { get { return ref m_ShowArrowStyle; } }
		internal ref ShowArrowStyle EnableShowArrowStyle { get { return ref m_ShowArrowStyle; } }

		internal ref NCommandEventPermissions m_EventFlags { get { return ref m_EventPermissions; } }
		internal ref NMenuOptions m_MenuProperties { get { return ref m_MenuOptions; } }
		internal ref Type m_MenuType { get { return ref m_MenuWindowType; } }
		internal ref bool ExitLoopOnClick { get { return ref m_bCloseMenuOnClick; } }

		/// <summary>
		/// The command a pendant (or hidden-list) copy stands for: its clicks and UI state go to
		/// that command.
		/// </summary>
		internal object m_Param;
		internal ref object m_Pendant { get { return ref m_Param; } }
		internal ref object m_Controller { get { return ref m_Param; } }
		internal ref object m_PreviousState { get { return ref m_Param; } }

		/// <summary>Set on a command drawn highlighted (with a wider repaint area).</summary>
		internal bool m_bHighlighted;
		/// <summary>Set on a command marked in the customize editor.</summary>
		internal bool m_bMarked;

		internal bool m_bKeepContextMenuOpen { get { return m_bCloseMenuOnClick; } }
		internal bool m_bHasOwnImageList { get { return !m_bUseParentImageList; } }
		internal ref bool m_bInheritImage { get { return ref m_bUseParentImageList; } }
		internal ref bool m_fManualSetImageList { get { return ref m_bComponentHasImageList; } }

		/// <summary>
		/// The owner command's enabled flag.
		/// </summary>
		internal ref bool m_bEnabled { get { return ref m_Owner.m_bEnabled; } }

		/// <summary>The colour commands of the colour pane keep their colour in the tag.</summary>
		internal ref object m_Color { get { return ref m_Tag; } }
		internal ref bool IsSeparator { get { return ref m_bMenuCenteredText; } }
		internal ref bool m_bBreakMessageHook { get { return ref m_bCloseMenuOnClick; } }
		internal bool m_bShowCheck;
		internal bool m_bAltPaint;
		internal bool m_bLargeBitmap;
		internal bool m_bIsOnQuickAccessGroup;
		/// <summary>The shortcut list a command context shares with its manager or owner context.</summary>
		internal System.Collections.ArrayList m_ShortcutList;
		/// <summary>Whether the command drops its menu down when a dragged command is held over it.</summary>
		internal bool DropDownOnDragOver
		{
			get { return m_DropDownBehaviour != DropDownBehaviour.NeverDropDown; }
		}
		internal bool m_bIsSubCommand;
		internal bool m_bShouldPendOpeningSubCommands;
		internal bool DrawOpeningGroupLine { get { return m_bBeginGroup; } }
	}
}
