/*
 * Turns mouse events on a menu window into command state changes. Hovering highlights a selectable
 * command, and pressing a leaf keeps it hovered and returns it. Pressing a command with children
 * drops it down, and releasing a leaf resets it and returns it as the command to act on.
 * Hosted-control commands get the raw event forwarded instead. In design mode, moves go to the
 * parent's design handler and presses only open or close submenus.
 */
namespace Nevron.UI.WinForm.Controls
{
	internal class NMenuWindowMouseTool : CommandParentBehavior
	{
				internal NMenuWindowMouseTool(NCommandParent parent) : base(parent)
		{
		}

				internal override bool CanProcessMouse()
		{
			return true;
		}

				internal override NCommand OnMouseMove(System.Windows.Forms.MouseEventArgs e)
		{
			if (this.IsDesignMode())
			{
				if (e.Button == System.Windows.Forms.MouseButtons.Left)
				{
					this.m_Parent.m_DesignHandler.OnMouseMove(e);
				}
				return null;
			}
			System.Drawing.Point pt = new System.Drawing.Point(e.X, e.Y);
			if (this.m_Parent.m_bShowTooltips)
			{
				this.UpdateTooltip(pt);
			}
			// Hit test in the window's client coordinates; null means no command is under the
			// cursor.
			NCommand cmd = this.m_Parent.m_Commands[pt];
			if (cmd == null || !cmd.m_Properties.m_bSelectable)
			{
				return null;
			}
			NCommand cmdHover = this.m_Parent.m_Commands[CommandState.Hovered];
			// Only one command stays hovered: the previous one is cleared before the new one is
			// set, even when the new one turns out to be disabled.
			if (cmdHover != null && cmdHover != cmd)
			{
				this.m_Parent.ClearHovered(cmdHover);
			}
			if (!cmd.m_bEnabled)
			{
				return null;
			}
			// An open submenu keeps its dropped-down state and is only repainted.
			if (cmd.m_State.m_State == CommandState.DroppedDown)
			{
				this.m_Parent.Invalidate(cmd.m_State.m_Bounds);
				return null;
			}
			this.m_Parent.SetCommandState(cmd, CommandState.Hovered);
			return cmd;
		}

				internal override NCommand OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			// Any pending timer action is stopped before the click is handled.
			this.m_Parent.m_Timer.Stop();
			if (e.Button != System.Windows.Forms.MouseButtons.Left)
			{
				return null;
			}
			System.Drawing.Point pt = new System.Drawing.Point(e.X, e.Y);
			NCommand cmd = this.m_Parent.m_Commands[pt];
			if (cmd == null)
			{
				return null;
			}
			if (!cmd.m_bEnabled || !cmd.m_Properties.m_bSelectable)
			{
				return null;
			}
			if (cmd is NControlHostCommand)
			{
				((NControlHostCommand)cmd).OnMouseDown(e);
				return null;
			}
			if (cmd.IsDesignMode)
			{
				if (cmd.m_Commands.Count > 0)
				{
					this.m_Parent.SetCommandState(cmd, CommandState.DroppedDown);
				}
				else
				{
					NCommand cmdDropped = this.m_Parent.m_Commands[CommandState.DroppedDown];
					if (cmdDropped != null)
					{
						this.m_Parent.ClearDropped(cmdDropped);
					}
					this.m_Parent.SetCommandState(cmd, CommandState.Default);
				}
				return null;
			}
			if (cmd.m_Commands.Count == 0)
			{
				if (cmd.m_State.m_State != CommandState.Hovered)
				{
					this.m_Parent.SetCommandState(cmd, CommandState.Hovered);
				}
				return cmd;
			}
			if (cmd.m_State.m_State != CommandState.DroppedDown)
			{
				this.m_Parent.SetCommandState(cmd, CommandState.DroppedDown);
			}
			return cmd;
		}

				internal override NCommand OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			System.Drawing.Point pt = new System.Drawing.Point(e.X, e.Y);
			NCommand cmd = this.m_Parent.m_Commands[pt];
			if (cmd == null || !cmd.m_bEnabled || !cmd.m_Properties.m_bSelectable)
			{
				return null;
			}
			if (cmd is NControlHostCommand)
			{
				((NControlHostCommand)cmd).OnMouseUp(e);
				return null;
			}
			// Commands with children were opened on mouse down, so releasing over them returns
			// nothing.
			if (cmd.m_Commands.Count > 0)
			{
				return null;
			}
			this.m_Parent.SetCommandState(cmd, CommandState.Default);
			return cmd;
		}
	}
}
