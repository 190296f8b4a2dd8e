namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the callers use for the command parent's own fields.
	/// </summary>
	public abstract partial class NCommandParent
	{
		internal ref NCommandCollection m_CommandCollection { get { return ref m_Commands; } }
		internal ref NCommandCollection m_items { get { return ref m_Commands; } }
		internal ref NCommandCollection m_arrCommands { get { return ref m_Commands; } }
		internal static NTooltip m_ToolTip { get { return s_Tooltip; } }

		internal ref CommandLayout m_iLayout { get { return ref m_CommandLayout; } }
		internal ref CommandLayout m_eLayout { get { return ref m_CommandLayout; } }
		internal ref CommandLayout m_layout { get { return ref m_CommandLayout; } }
		internal ref CommandLayout LayoutMode { get { return ref m_CommandLayout; } }
		internal ref bool m_HasGripper { get { return ref m_bShowGripper; } }
		internal ref bool m_HasGrip { get { return ref m_bShowGripper; } }
		internal ref bool m_ShowGripper { get { return ref m_bShowGripper; } }
		internal ref bool m_HasCaption { get { return ref m_bShowCaption; } }
		internal ref bool ShowCaption { get { return ref m_bShowCaption; } }
		internal ref int m_CaptionSize { get { return ref m_iCaptionHeight; } }
		internal ref int CaptionThickness { get { return ref m_iCaptionHeight; } }
		internal ref int CaptionLength { get { return ref m_iCaptionHeight; } }
		internal ref System.Drawing.Size m_ISize { get { return ref m_ImageSize; } }

		/// <summary>
		/// The thickness of the gripper along the bar (its width on a horizontal bar). Nothing in
		/// the code gives it a value yet.
		/// </summary>
		internal int m_iGripperSize;
		internal ref int m_GripperSize { get { return ref m_iGripperSize; } }
		internal ref int GripperLength { get { return ref m_iGripperSize; } }
		internal ref int m_GripTicketSize { get { return ref m_iGripperSize; } }

		internal ref bool HasCaption { get { return ref m_bShowCaption; } }
		internal ref bool HasGripper { get { return ref m_bShowGripper; } }
		internal ref bool m_EnableTooltips { get { return ref m_bShowTooltips; } }
		internal ref System.Drawing.Size CustomImageSize { get { return ref m_ImageSize; } }
		internal ref NCommandBarsManager OwnerManager { get { return ref m_Manager; } }
		internal ref CommandStyle m_Style { get { return ref m_DefaultCommandStyle; } }
		internal ref int m_LockCount { get { return ref m_iSuspendCount; } }
		internal ref NCommandCollection m_SelectedCommands { get { return ref m_Commands; } }

		/// <summary>
		/// The handler that gets the mouse input at design time; only a designer sets it.
		/// </summary>
		internal CommandParentBehavior m_DesignHandler;
		/// <summary>Set by a designer that edits the parent's commands on a design surface; null at run time.</summary>
		internal NDesignCommands m_DesignCommands;
		/// <summary>Set while the parent takes its hosted controls away, so they ignore the mouse.</summary>
		internal bool m_ClearingControllers;
		/// <summary>Queues the events raised for the parent's commands; null when nothing listens.</summary>
		internal NCommandActions m_CommandActions;
		/// <summary>Clears the dropped and the hovered command of the parent.</summary>
		internal void ClearActiveCommands()
		{
			NCommand dropped = m_Commands[CommandState.DroppedDown];
			if (dropped != null)
				ClearDropped(dropped);
			NCommand hovered = m_Commands[CommandState.Hovered];
			if (hovered != null)
				ClearHovered(hovered);
		}
		/// <summary>
		/// Set while a clicked command keeps its highlight until the mouse moves onto another
		/// command.
		/// </summary>
		internal bool m_bKeepClickedHighlight;
		/// <summary>
		/// Whether an expand button is shown beside the commands, and its width.
		/// </summary>
		internal bool m_bExpandable;
		internal int ExpandButtonWidth;
		/// <summary>The command that draws the gripper, where the bar has one.</summary>
		internal NCommand m_GrippyCommand;
		/// <summary>
		/// The narrowest the commands are stretched to in a column layout: the widest command that
		/// MeasureCommands found.
		/// </summary>
		internal ref int m_iMinWidth { get { return ref m_iMaxCommandWidth; } }
		internal ref BackgroundType m_eBackgroundType { get { return ref m_BackgroundType; } }
		internal ref CommandStyle m_eStyle { get { return ref m_DefaultCommandStyle; } }
		internal ref bool m_bSupportToolTips { get { return ref m_bShowTooltips; } }
		internal ref CommandStyle m_CommandStyle { get { return ref m_DefaultCommandStyle; } }
		internal ref bool m_bDrawGripper { get { return ref m_bShowGripper; } }
		internal ref bool m_bIsDisposing { get { return ref m_bDisposing; } }
		internal ref int m_iSuspendCounter { get { return ref m_iSuspendCount; } }
		internal ref bool m_bHasCaption { get { return ref m_bShowCaption; } }
		internal ref int m_iNonClientRegion { get { return ref m_iCaptionHeight; } }
		internal ref System.Drawing.Size m_BarSize { get { return ref m_CommandSize; } }
		/// <summary>Whether the caption height is kept free above the commands.</summary>
		internal bool m_bRegion;
		/// <summary>Set on a parent whose command sizes are not measured yet.</summary>
		internal bool m_bIsNew;
		/// <summary>Whether the pendant menu offers to reset the bar.</summary>
		internal bool m_bCanChangeLayout;
	}

	/// <summary>The design surface a designer edits a command parent's commands on.</summary>
	internal class NDesignCommands
	{
		internal System.Windows.Forms.Control m_DesignSurface;
	}

	/// <summary>
	/// The tooltip requests of a parent's commands, kept until the parent asks for them.
	/// </summary>
	internal class NCommandActions
	{
		internal void EnqueueTooltipNeededEvent(NCommand command, string text)
		{
			m_TooltipRequests.Enqueue(new System.Collections.DictionaryEntry(command, text));
		}

		internal System.Collections.Queue m_TooltipRequests = new System.Collections.Queue();
	}
}
