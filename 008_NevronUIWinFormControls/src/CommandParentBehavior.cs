using System;
using System.Drawing;
using System.Windows.Forms;
namespace Nevron.UI.WinForm.Controls
{
#region Inner Types

/// <summary>
/// Implements the mouse and tooltip behavior of a command parent.
/// </summary>
internal partial class CommandParentBehavior
{
	#region Constructors

	/// <summary>
	/// Creates a new instance for the specified command parent.
	/// </summary>
	internal CommandParentBehavior(NCommandParent parent)
	{
		m_Parent = parent;
        // Set on the first mouse up over a dropped-down command, so that the second one closes it.
        m_DropDownShown = false;
	}

	#endregion


	#region Internal Methods

	/// <summary>
	/// Returns true when the form that hosts the commands, or its owner, holds the focus; a hidden
	/// owner also counts as active.
	/// </summary>
	internal virtual bool IsParentFormActive()
	{
		if (m_Parent.IsDesigning == true)
			return true;

		//we should find out the topbar form. m_ParentControl might not be the topbar
		Form parentForm = null;
		if (m_Parent.m_Manager != null && m_Parent.m_Manager.m_ParentControl != null)
			parentForm = m_Parent.m_Manager.m_ParentControl.FindForm();
		else
			parentForm = m_Parent.FindForm();
		
		if (parentForm == null)
			return false;

		if (parentForm.ContainsFocus == true)
			return true;

		//if we have owner, set the topform to be the owner
		//ownr may contain the focus
		if (parentForm.Owner != null)
			parentForm = parentForm.Owner;
    
		// A hidden form cannot be the active one, so it is treated as active to keep hover and
		// tooltips working.
		if (!parentForm.Visible)
			return true;

		if (parentForm.ContainsFocus)
			return true; //parent contains focus so we are okay
		else
			return (parentForm == Form.ActiveForm); //fallback to old algorithm for determining if the form is active

	}

	/// <summary>
	/// Returns true when the design-time handler should get mouse input instead of the normal
	/// command behaviour.
	/// </summary>
	internal bool IsDesignMode()
	{
		if (m_Parent.m_DesignHandler == null)
			return false;

		if (m_Parent.IsDesigning)
			return true;

		if (m_Parent.m_bSited)
			return true;

		if (m_Parent.m_Manager == null)
			return false;

		// if we aren't in design mode and the bars manager isn't set for always
		// show commands
		if (!NCommandBarsManager.s_bCustomizing && !m_Parent.m_Manager.m_bEditing)
			return false;

		return true;
	}

	#endregion

	#region Mouse and key handling

	/// <summary>
	/// Called by the control when a mouse move occurs.
	/// If false is returned the control should not process the event.
	/// </summary>
	internal virtual NCommand OnMouseMove(MouseEventArgs e)
	{
		// In design mode only drags with the left button reach the design handler; hovering and
		// tooltips are skipped.
		if (this.IsDesignMode() == true)
		{
			// we're in design mode
			if (e.Button == MouseButtons.Left)
				m_Parent.m_DesignHandler.OnMouseMove(e);

			return null;
		}

		NCommand command = ProcessMouseMove(e);

		return command;
	}

	/// <summary>
	/// Called by the control when a mouse down occurs.
	/// If false is returned the control should not process the event.
	/// </summary>
	internal virtual NCommand OnMouseDown(MouseEventArgs e)
	{
		// Stops the parent timer so that a pending timed action does not fire after the press.
		m_Parent.m_Timer.Stop();

		// these events can be captured by OnMouseDown() so make 
		// sure the control is no longer captured
		m_Parent.ClearCapture();

		// make sure it's the left button only
		if (e.Button != MouseButtons.Left)
			return null;

		// While the bars are customized a press selects the command for the customize editor's
		// property grid and runs nothing; a command with a menu still drops it down.
		if (NCommandBarsManager.s_bCustomizing && m_Parent.m_Manager != null)
		{
			Point pt = new Point(e.X, e.Y);
			NCommand command = m_Parent.m_Commands[pt];
			if (command == null)
				return null;
			m_Parent.m_Manager.SetEditable(command);
			if (!command.ShouldDropDown(pt, true))
				return command;
		}

		return ProcessMouseDown(e);
	}

	/// <summary>
	/// Called by the control when a mouse up occurs.
	/// If false is returned the control should not process the event.
	/// </summary>
	internal virtual NCommand OnMouseUp(MouseEventArgs e)
	{
		m_Parent.ClearCapture();

		Point pt = new Point(e.X, e.Y);
		NCommand ActiveCommand = m_Parent.m_Commands[pt];
		if (ActiveCommand == null)
		{
			return null;
		}

		// Disabled or hidden commands never respond to a mouse release.
		if (!ActiveCommand.m_bEnabled || !ActiveCommand.m_Properties.m_bSelectable)
		{
			return null;
		}

		// if we have a popup and its showing, close the popup
		if (ActiveCommand.m_State.m_State == CommandState.DroppedDown)
		{
			// need this to prevent drop down from being immediately closed
			if (!this.m_DropDownShown)
				this.m_DropDownShown = true;
			else
			{
				m_Parent.m_bKeepClickedHighlight = false;
				m_Parent.SetCommandState(ActiveCommand, CommandState.Default);
				// this value should be set to false
				m_DropDownShown = false;
			}
			return null;
		}

		// else a normal push button - return it and let the client handle
		// the actual command
		else if (ActiveCommand.m_State.m_State == CommandState.Pushed)
		{
			// Only a command that was still Pushed at release returns to its caller to be run; if
			// the mouse left it first, it is Hovered and nothing runs.
			m_Parent.SetCommandState(ActiveCommand, CommandState.Default);
			return ActiveCommand;
		}

		return null;
	}

	#endregion Mouse and key handling

	#region Helper Methods

	/// <summary>
	/// provides basic mouse move behavior.
	/// </summary>
	internal virtual NCommand ProcessMouseMove(MouseEventArgs e)
	{
		Point pt = new Point(e.X, e.Y);

		// Tooltips are refreshed before hit testing so that they follow the pointer even while the
		// mouse is captured.
		if (m_Parent.m_bShowTooltips)
			this.UpdateTooltip(pt);

		if (m_Parent.Capture == true)
		{
			NCommand command = m_Parent.m_Commands.GetCapture();

			if (command == null)
				return null;

			// While captured, the pressed command looks pushed only while the pointer is inside
			// its bounds, as a standard button does.
			if (command.m_State.m_Bounds.Contains(pt))
				m_Parent.SetCommandState(command, CommandState.Pushed);
			else
				m_Parent.SetCommandState(command, CommandState.Hovered);

			return null;
		}

		NCommand activeCommand = m_Parent.m_Commands[pt];
		if (activeCommand == null)
		{
			//if we have lost some command, but there is some command sticked because of clicking it but not moving the mouse while clicking on it then ignore it and do not unhighlite it unless we move the mouse on other command
			if (m_Parent.m_bKeepClickedHighlight == true)
				return null;

			NCommand oldCommand = m_Parent.m_Commands[CommandState.Hovered];
			if (oldCommand != null)
				m_Parent.SetCommandState(oldCommand, CommandState.Default);

			return null;
		}

		// don't do already hovered commands or popup state
		if (!activeCommand.m_bEnabled || !activeCommand.m_Properties.m_bSelectable)
		{
			NCommand oldCommand = m_Parent.m_Commands[CommandState.Hovered];
			if (oldCommand != null)
				m_Parent.ClearHovered(oldCommand);

			return null;
		}

		if (activeCommand.m_State.m_State == CommandState.DroppedDown)
		{
			// this specific work around is needed because the mouse is effectively
			// chained to the popup when CommandState.DroppedDown is the current state
			// otherwise..the command appears to overlap toolbars
			// ( redrawing the command is no good since toolbar(s) draw on top of it )
			m_Parent.Invalidate(activeCommand.m_State.m_Bounds);
			return null;
		}

		m_Parent.SetCommandState(activeCommand, CommandState.Hovered);
		return activeCommand;

	}

	internal virtual NCommand ProcessMouseDown(MouseEventArgs e)
	{
		Point pt = new Point(e.X, e.Y);

		// is there a command under the cursor ?
		NCommand activeCommand = m_Parent.m_Commands[pt];
		if (activeCommand == null)
			return null;

		if (!activeCommand.m_bEnabled || !activeCommand.m_Properties.m_bSelectable)
			return null;

		// True when the press lands on the drop-down part of the command, so it opens instead of
		// being pushed.
		bool poppedUp = activeCommand.ShouldDropDown(pt, true);

		if (!poppedUp)
			m_Parent.SetCommandState(activeCommand, CommandState.Pushed);
		else
            OpenDropDown(activeCommand);

		return activeCommand;
	}

	/// <summary>
	/// Helper method to update the tooltip.
	/// </summary>
	internal void UpdateTooltip(Point pt)
	{
		// no tooltips if we are capturing the mouse..
		if (m_Parent.Capture)
		{
			NCommandParent.m_ToolTip.RemoveTooltip(false);
			return;
		}

		// get the text from the command
		String text = null;
		NCommand command = m_Parent.m_Commands[pt];

		// No tooltip over an open drop-down, since it would cover the popup.
		if (command == null || command.m_State.m_State == CommandState.DroppedDown )
		{
			NCommandParent.m_ToolTip.RemoveTooltip(true);
            m_LastTooltipCommand = null; // clear the last tooltip
			return;
		}

		text = command.GetTooltip();
		if (text == null || text.Length == 0)
		{
            m_LastTooltipCommand = null; // clear the last command with tooltip
			NCommandParent.m_ToolTip.RemoveTooltip(true);
			return;
		}

		// If no tooltip is showing, it is always rebuilt, even for the same command as before.
		if (NCommandParent.m_ToolTip.m_ToolTip.IsShown == false)
		{
            m_LastTooltipCommand = null; // mark it for creating

			// get the text from the command
			SetTooltipContent(command, text);

			NCommandParent.m_ToolTip.SetTooltip(m_Parent);
			return;
		}

		// When a tooltip is already showing for this command, it is not rebuilt on every mouse
		// move.
		if (command == m_LastTooltipCommand)
			return;
		else
            m_LastTooltipCommand = command;

		if (text == null)
			return;

		// get the text from the command
		SetTooltipContent(command, text);

		NCommandParent.m_ToolTip.SetTooltip(m_Parent);
	}

    internal void SetTooltipContent(NCommand comm, String tooltipText)
    {
        Nevron.UI.NUIItem headerItem = NCommandParent.m_ToolTip.m_ToolTip.HeaderItem;
        Nevron.UI.NUIItem bodyItem = NCommandParent.m_ToolTip.m_ToolTip.BodyItem;

            // Resets the layout from the previous tooltip before the bold header is added or left
            // out.
            headerItem.Text = null;
            bodyItem.Padding.Top = 0;
            bodyItem.Padding.Left = 0;
            bodyItem.TextMargins.Top = 0;

        // get the text and the shortcut and make a bold entry 
		if (comm.m_Properties.m_bTooltipHeading)
		{
			String cmdText = comm.m_Properties.m_sText;

			if (cmdText.Length > 0)
			{
				string sTag = "<b>" + cmdText + "</b>";

				// should we show the shortcut, and do we have one
				if ((comm.m_Properties.m_bTooltipShortcut == true) && (comm.m_Properties.m_Shortcut.IsEmpty() == false))
					sTag += "<b> (" + comm.m_Properties.m_Shortcut.ToString() + ")</b>";

				// Removes the ampersand mnemonic markers from the command text before it is shown.
				sTag = sTag.Replace("&", "");
				headerItem.Text = sTag.ToString();

					// Indents the body below the header only when a header is present.
					bodyItem.Padding.Left = 10;
					bodyItem.Padding.Top = 5;
					bodyItem.TextMargins.Top = 1;
			}
		}

		bodyItem.Text = tooltipText;

		// add the glyph
		if (comm.m_Properties.m_bTooltipImage)
		{
			System.Drawing.Image image = comm.GetImage();

			bodyItem.Image = image;
			bodyItem.ImageSize = m_Parent.m_ImageSize;
		}
		else
			bodyItem.Image = null;
	}

	/// <summary>
	/// A second call on a drop-down that is already open only sets the flag that lets the next
	/// mouse up close it.
	/// </summary>
	internal void OpenDropDown(NCommand comm)
	{
		// if test for second call after initial popup
		if (comm.m_State.m_State == CommandState.DroppedDown)
		{
			m_DropDownShown = true;
		}
		else
		{
			m_Parent.SetCommandState(comm, CommandState.DroppedDown);
		}
	}


	[NonSerialized]
	internal NCommand m_LastTooltipCommand = null;
	#endregion Helper Methods

	#region Fields

	[NonSerialized]
	internal NCommandParent m_Parent;

	/// <summary>
	/// Per-instance data
	/// </summary>
	[NonSerialized]
	internal bool m_DropDownShown;

	#endregion

}
#endregion
}
