using System;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The command's meaning, and the other names the callers use for the command's own fields.
	/// </summary>
	public partial class NCommand
	{
		/// <summary>
		/// What the command is to its parent: a plain command, a control host, a pendant or an
		/// MDI command.
		/// </summary>
		[NonSerialized]
		internal CommandMeaning m_Meaning = CommandMeaning.Normal;

		internal ref CommandMeaning m_CommandType { get { return ref m_Meaning; } }
		internal ref CommandMeaning m_eCommandType { get { return ref m_Meaning; } }
		internal ref bool m_AutoExpand { get { return ref m_State.m_bIsExpanded; } }
		internal ref NCommandCollection m_arrCommands { get { return ref m_Commands; } }
		internal ref NCommandCollection m_arrMenuCommands { get { return ref m_Commands; } }
		internal ref bool m_bCustomMeasure { get { return ref m_bOwnMeasure; } }
		internal ref bool m_bCustomPaint { get { return ref m_bOwnPaint; } }
		internal bool ActualEnabled { get { return m_bEnabled; } }
		internal bool ActualChecked { get { return m_bChecked; } }
		internal bool IsDisabled { get { return !m_bEnabled; } }
		internal bool IsMenuEnabled { get { return m_bEnabled; } }
		/// <summary>Whether the command has child commands to drop down.</summary>
		internal bool CanShowDropDown { get { return m_Commands.Count > 0; } }
		/// <summary>Set on the command selected while the bars are customized.</summary>
		internal bool m_bSelected;
		/// <summary>Whether the command keeps its place at the end of its bar (the pendant).</summary>
		internal bool m_bPlacementFixed;
		/// <summary>Whether the command may be dragged to another place while customizing.</summary>
		internal bool m_bCanBeMoved;

		/// <summary>Measures (when asked) and repaints the commands of the parent after a change.</summary>
		internal void FlushCommand(bool measure, FlushReason reason)
		{
			if (m_Parent != null)
				m_Parent.UpdateCommands(measure, true);
		}
		/// <summary>Repaints the command on its parent.</summary>
		internal void Update()
		{
			if (m_Parent != null)
				m_Parent.InvalidateCommand(this);
		}
		internal bool HasItems()
		{
			return m_Commands.Count > 0;
		}
		internal bool HasMenu()
		{
			return ShouldShowArrow();
		}
		internal bool HasDropDownArrow()
		{
			return ShouldShowArrow();
		}
		internal bool IsDropDown()
		{
			return ShouldShowArrow();
		}
		internal bool CanDropDown(System.Drawing.Point pt, bool checkArrow)
		{
			return ShouldDropDown(pt, checkArrow);
		}
		internal bool CanShowMenu(System.Drawing.Point pt, bool checkArrow)
		{
			return ShouldDropDown(pt, checkArrow);
		}

		internal ref NCommandCollection m_CommandCollection { get { return ref m_Commands; } }
		internal NCommandCollection OwnerCollection { get { return m_ParentCollection; } }
		internal ref bool m_fChecked { get { return ref m_bChecked; } }
		internal ref bool m_fEnabled { get { return ref m_bEnabled; } }

		/// <summary>A command being disposed takes no shortcut.</summary>
		internal bool m_bAvailable { get { return !m_bDisposing; } }
		/// <summary>
		/// Whether the point falls on the command, or with checkArrow on its drop-down arrow, and
		/// the command drops a menu down there (a menu's timer opens no menu for a plain item).
		/// </summary>
		internal bool IsPointInMeasuredArea(System.Drawing.Point pt, bool checkArrow)
		{
			bool inside = checkArrow ? m_Parent.GetArrowRect(this).Contains(pt) : m_State.m_measuredRect.Contains(pt);
			return inside && ShouldDropDown(pt, checkArrow);
		}
		/// <summary>Whether the command's parent lays its commands out in columns.</summary>
		internal bool IsVerticalLayout()
		{
			return m_Parent != null && m_Parent.m_CommandLayout >= CommandLayout.VerticalSingleColumn;
		}
		internal ref bool m_bCommandBarsDisposing { get { return ref m_bDisposing; } }
		/// <summary>
		/// On a copy listed by the pendant's Add/Remove menu: whether the source was visible when
		/// the copy was made.
		/// </summary>
		internal bool m_bVisibleStateSetByUser;
		internal bool m_bIsLastGroupCommand;
	}
}
