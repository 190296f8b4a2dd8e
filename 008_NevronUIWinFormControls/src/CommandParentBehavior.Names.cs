namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// What the command parent asks its mouse tool besides the mouse events, and the other names it
	/// uses for the tool's fields.
	/// </summary>
	internal partial class CommandParentBehavior
	{
		/// <summary>
		/// Whether the parent's mouse events go to this tool; in design mode the design-time
		/// handler takes them. A menu window's tool always takes them.
		/// </summary>
		internal virtual bool CanProcessMouse()
		{
			return !IsDesignMode();
		}
		/// <summary>
		/// Whether a command of the parent holds the mouse capture.
		/// </summary>
		internal virtual bool HasCapture()
		{
			return m_Parent.m_Commands.GetCapture() != null;
		}
		/// <summary>
		/// A mouse-up in design mode belongs to the design-time handler: true tells the parent to
		/// click no command.
		/// </summary>
		internal virtual bool ProcessDesignMouseUp()
		{
			return IsDesignMode();
		}

		internal ref NCommand m_TooltipCommand { get { return ref m_LastTooltipCommand; } }
		internal ref bool m_bDroppedDown { get { return ref m_DropDownShown; } }
	}
}
