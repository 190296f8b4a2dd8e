/*
 * Provides keyboard navigation for menu windows, drag-and-drop rearranging of commands inside a
 * command parent, and saving and restoring a command bars manager's state. NMenuKeyboardTool turns
 * Enter, arrow and Escape keys into hover and drop-down state changes on its parent's commands.
 * NDragDropTool is driven by the parent's drag events: OnDragEnter and OnDragOver pick the effect
 * and call DrawDragMark, which runs the hit tests that set m_InsertIndex and m_InsertAfter.
 * OnDragDrop then copies or moves the dragged command to that position, so it depends on an
 * earlier OnDragOver having set the position. NCommandBarsManagerData copies the palette,
 * shortcut, image lists, ranges, contexts and toolbars between a manager and its own lists,
 * choosing the parts by m_Flags.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel.Design;

using Nevron.UI;
using Nevron.Dom;
using Nevron.Collections;
using Nevron.Xml;
using Nevron.GraphicsCore;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Keyboard handler for a menu window; each key method reads the hovered or dropped-down
	/// command of m_Parent and moves the hover with SelectCommand.
	/// </summary>
	internal class NMenuKeyboardTool : NKeyboardTool
	{
		internal NMenuKeyboardTool (NCommandParent parent) : base(parent)
		{
		}

		/// <summary>
		/// A hovered command with subcommands is opened and its first child hovered; any other
		/// hovered command is clicked. With no hovered command nothing happens.
		/// </summary>
		internal override void ProcessEnterKey ()
		{
			NCommand command = m_Parent.Commands[CommandState.Hovered];
			if (command == null)
				return;
			if (command.Commands.Count > 0)
			{
				m_Parent.SetCommandState (command, CommandState.DroppedDown);
				SelectCommand (command.Commands[0]);
			}
			else
			{
				if (!command.m_Properties.ExitLoopOnClick)
				{
					command.PerformClick ();
				}
				else
				{
					// For ExitLoopOnClick commands, the top-level parent's hook loop is told to
					// exit before the click is performed.
					NCommandParent parent = command.TopLevelParent;
					if (parent is INHookProvider)
						((INHookProvider)parent).ExitLoop ();

					command.PerformClick ();
				}
			}
		}
		
		internal override void ProcessUpKey ()
		{
			// GetPreviousIndex returns -1 when no earlier command passes the default filter, and
			// the hover then stays where it is.
			int index = m_Parent.Commands.GetPreviousIndex (CommandState.Hovered, CommandFilter.Default);
			if (index == -1)
				return;

			SelectCommand (m_Parent.Commands[index]);
		}

		internal override void ProcessDownKey ()
		{
			// Same as the up key but searches forward from the hovered command.
			int index = m_Parent.Commands.GetNextIndex (CommandState.Hovered, CommandFilter.Default);
			if (index == -1)
				return;

			SelectCommand (m_Parent.Commands[index]);
		}

		/// <summary>
		/// Opens the hovered command's submenu when it has children and is enabled; otherwise moves
		/// to the next dropped-down sibling of the top-level command that owns this menu chain.
		/// </summary>
		internal override void ProcessRightKey ()
		{
			NCommand command = m_Parent.Commands[CommandState.Hovered];
			if (command != null && command.Commands.Count > 0 && command.IsMenuEnabled)
			{
				m_Parent.SetCommandState (command, CommandState.DroppedDown);
				SelectCommand (command.Commands[0]);
			}
			else
			{
				NMenuWindow parent = m_Parent as NMenuWindow;
				if (parent.OwnerCommand == null)
					return;

				// The first command of this menu is used to reach the top-level command, whose
				// parent holds the bar to step across.
				NCommand item = m_Parent.Commands[0].TopLevelCommand;
				if (item == null)
					return;

				int dropped = item.m_Parent.Commands.GetNextIndex (CommandState.DroppedDown, CommandFilter.Default);
				if (dropped == -1)
					return;

				NCommand down = item.m_Parent.Commands[dropped];
				// A sibling that can drop down is opened and its first child hovered; otherwise
				// the open menus are cleared and the sibling itself is hovered.
				if (down.CanDropDown (Point.Empty, false))
				{
					item.m_Parent.SetCommandState (down, CommandState.DroppedDown);
					SelectCommand (down.Commands[0]);
				}
				else
				{
					item.m_Parent.ClearDropped (item);
					SelectCommand (down);
				}
			}
		}
		
		/// <summary>
		/// If the owner command sits in another menu rather than on a toolbar, this submenu closes
		/// and the hover returns to the owner; on a toolbar the hover moves to the previous
		/// top-level item, mirroring the right key.
		/// </summary>
		internal override void ProcessLeftKey ()
		{
			NMenuWindow parent = m_Parent as NMenuWindow;
			NCommand item = parent.OwnerCommand;
			if (item == null)
				return;
			if (!(item.m_Parent is NToolbar))
			{
				item.CloseMenu ();

				SelectCommand (item);
			}
			else
			{
				int dropped = item.m_Parent.Commands.GetPreviousIndex (CommandState.DroppedDown, CommandFilter.Default);
				if (dropped ==- 1)
					return;

				NCommand down = item.m_Parent.Commands[dropped];
				if (down.CanDropDown (Point.Empty, false))
				{
					item.m_Parent.SetCommandState (down, CommandState.DroppedDown);
					SelectCommand (down.Commands[0]);
				}
				else
				{
					item.m_Parent.ClearDropped (item);
					SelectCommand (down);
				}
			}
		}
		
		/// <summary>
		/// A root menu with no owner command ends its loop when it is a popup menu window; a
		/// submenu closes and hands the hover back to its owner.
		/// </summary>
		internal override void ProcessEscapeKey ()
		{
			NMenuWindow parent = m_Parent as NMenuWindow;
			if (parent.OwnerCommand == null)
			{
				if (parent is NPopupMenuWindow)
					((NPopupMenuWindow)parent).ExitLoop ();
			}
			else
			{
				NCommand item = parent.OwnerCommand;
				item.CloseMenu ();
				
				SelectCommand (item);
			}
		}
	}
	
	/// <summary>
	/// Per-parent drag-and-drop state. The hit tests write the insert position, DrawDragMark keeps
	/// the last mark area, and OnDragDrop consumes both.
	/// </summary>
	internal class NDragDropTool
	{	
		#region Constructors
		
		/// <summary>
		/// Starts with no insert position (-1) and no mark area.
		/// </summary>
		internal NDragDropTool (NCommandParent parent)
		{
			m_Parent = parent;
			m_InsertIndex = -1;
			m_DragMarkBounds = Rectangle.Empty;
		}
		
		#endregion

		#region Internal Methods

		internal void OnDragEnter (DragEventArgs e)
		{
			// Only the first offered data format is read; anything other than an NCommand or
			// NCommandContext is refused with DragDropEffects.None.
			object data = e.Data.GetData (e.Data.GetFormats ()[0]);
			// Cleared so an earlier drag over an empty parent doesn't carry over;
			// UpdateInsertPosition sets it again.
			m_EmptyTarget = false;

			if (!(data is NCommand) && !(data is NCommandContext))
			{
				e.Effect = DragDropEffects.None;
				return;
			}
			
			// Copy is forced only when the source allows exactly Copy. Otherwise the effect is
			// Move, with Copy added while Ctrl is held; for example, Ctrl-dragging with Copy|Move
			// allowed gives Move|Copy.
			if (e.AllowedEffect == DragDropEffects.Copy)
				e.Effect = e.AllowedEffect;
			else
			{
				e.Effect = DragDropEffects.Move;
				if ((Control.ModifierKeys & Keys.Control) != 0)
					e.Effect |= DragDropEffects.Copy;
			}
			
			m_Effect = e.Effect;
		}
		
		/// <summary>
		/// Forgets the insert position and invalidates the stored mark area, then calls Update so
		/// the repaint happens at once instead of waiting for the message queue.
		/// </summary>
		internal void OnDragLeave ()
		{
			m_InsertIndex = -1;
			Rectangle drag = m_DragMarkBounds;
			m_DragMarkBounds = Rectangle.Empty;
			m_Parent.Invalidate (drag, true);
			m_Parent.Update ();
		}

		internal void OnDragOver (DragEventArgs e)
		{
			object data = e.Data.GetData (e.Data.GetFormats ()[0]);

			if (!(data is NCommand) && !(data is NCommandContext))	
			{
				e.Effect = DragDropEffects.None;
				return;
			}

			// command stays null when a context is dragged, so the drag-mark checks that compare
			// against the dragged command are skipped for contexts.
			NCommand command = null;
			if (data is NCommand)
				command = data as NCommand;

			if (e.AllowedEffect == DragDropEffects.Copy)
				e.Effect = e.AllowedEffect;
			else
			{
				e.Effect = DragDropEffects.Move;
				if ((Control.ModifierKeys & Keys.Control) != 0)
					e.Effect |= DragDropEffects.Copy;
			}
			
			m_Effect = e.Effect;
			
			// Screen coordinates from the event are converted to client coordinates to find the
			// command under the cursor.
			Point pt = m_Parent.PointToClient (new Point (e.X, e.Y));
			NCommand item = m_Parent.Commands[pt];

			if (item == null)
			{
				DrawDragMark (command);
				return;
			}
			if (item.Commands.Count > 0)
			{
				// A command with children opens on drag-over when DropDownOnDragOver is set,
				// unless it is the dragged command itself; otherwise it is closed if it was
				// dropped down.
				if (item != command && item.m_Properties.DropDownOnDragOver)
				{
					if (item.CanShowDropDown)
						m_Parent.SetCommandState (item, CommandState.DroppedDown);
				}
				else
				{
					if (item.m_State.m_State == CommandState.DroppedDown)
						m_Parent.ClearDropped (item);
				}
			}
			else
			{
				// Hovering a command with no children closes whatever sibling is currently dropped
				// down.
				NCommand dropped = m_Parent.Commands[CommandState.DroppedDown];
				if (dropped != null)
					m_Parent.ClearDropped (dropped);
			}
			
			DrawDragMark (command);
		}
		
		internal void OnDragDrop (DragEventArgs e)
		{
			object o = e.Data.GetData(e.Data.GetFormats()[0]);

			// The drop is refused when the data is not a command or context, or when no insert
			// position was found and the parent is not empty.
			bool cancel = (!(o is NCommand) && !(o is NCommandContext)) ||
			 (m_InsertIndex == -1 && !m_EmptyTarget);
			
			if (cancel)
			{
				e.Effect = DragDropEffects.None;
				m_Effect = e.Effect;
				return;
			}
			
			// Only an empty target reaches here with -1, and it becomes 0 so the command is
			// inserted first.
			m_InsertIndex = Math.Max(m_InsertIndex, 0);
			
			NCommand command = null;
			
			if (o is NCommand)
				command = o as NCommand;

			// The stored mark area is invalidated before the collection changes.
			Rectangle drag = m_DragMarkBounds;
			m_DragMarkBounds = Rectangle.Empty;
			m_Parent.Invalidate (drag, true);
			
			NCommandParent parent = null;

			if (command != null)
				parent = command.m_Parent;
			
			if (parent == m_Parent)
				m_Parent.Suspend = true;

			// Any open drop-down is returned to the default state before commands are inserted or
			// moved.
			NCommand dropped = m_Parent.Commands[CommandState.DroppedDown];
			if (dropped != null)			
				m_Parent.SetCommandState (dropped, CommandState.Default);

			// In design mode the change is wrapped in a designer transaction, with change
			// notifications for the target parent and, if different and known, the source parent.
			bool bSetDirty = m_Parent.m_Manager != null && m_Parent.m_Manager.IsDesignMode;
			IDesignerHost host = null;
			DesignerTransaction t = null;
			IComponentChangeService service = null;
			if (bSetDirty)
			{
				host = m_Parent.GetServiceInternal (typeof (IDesignerHost)) as IDesignerHost;
				t = host.CreateTransaction ("Drag-drop command");
				service = m_Parent.GetServiceInternal (typeof (IComponentChangeService)) as IComponentChangeService;
				service.OnComponentChanging (m_Parent, null);
				if (parent != null)
					service.OnComponentChanging (parent, null);
			}
			
			// Copy takes precedence when both bits are set, so a Ctrl-drag with Move|Copy copies.
			if ((e.Effect & DragDropEffects.Copy) != 0)
			{
				CopyCommand (o);
			}
			else
			{
				MoveCommand (command);
			}
			
			m_Effect = DragDropEffects.None;
			e.Effect = m_Effect;
			
			// Layout is rebuilt for same-parent drops and for menu windows; the lock count is
			// first forced to zero for that update.
			if (parent == m_Parent || m_Parent is NMenuWindow)
			{
				if (m_Parent.m_LockCount != 0)
					m_Parent.m_LockCount = 0;

				m_Parent.UpdateCommands (true, true);
			}
			
			m_InsertIndex = -1;

			// Each OnComponentChanged pairs with the earlier OnComponentChanging for the same
			// parent before the transaction is committed.
			if (bSetDirty)
			{
				service.OnComponentChanged (m_Parent, null, null, null);
				if (parent != null)
					service.OnComponentChanged (parent, null, null, null);
				t.Commit ();
			}
		}

		/// <summary>
		/// A context becomes a new command through FromContext and a command is cloned, so the
		/// source stays in place. With m_InsertAfter the index is raised by one before inserting,
		/// and menu windows apply their style to the new item.
		/// </summary>
		internal void CopyCommand (object o)
		{
			NCommand command;

			if (o is NCommandContext)
				command = NCommand.FromContext (o as NCommandContext);
			else
				command = ((NCommand)o).Clone () as NCommand;
			if (m_InsertAfter)
				m_InsertIndex++;

			m_Parent.Commands.Insert (m_InsertIndex, command);

			if (m_Parent is NMenuWindow)
				m_Parent.ApplyStyle (command);
		}
		
		/// <summary>
		/// Commands with no owner collection are left untouched.
		/// </summary>
		internal void MoveCommand (NCommand command)
		{
			if (command.OwnerCollection == null)
				return;
			int index = command.OwnerCollection.IndexOf (command);
			
			bool sameCollection = command.OwnerCollection == m_Parent.Commands;

			if (sameCollection)
			{
				// The collection's lock count is raised around the remove and insert and lowered
				// again afterwards.
				command.OwnerCollection.m_LockCount++;
				command.OwnerCollection.Remove (command);

				// After removing the dragged command, every index above it shifts down by one, so
				// the target index is adjusted by where the command sat relative to it. Example:
				// moving index 1 before index 4 gives 4 - 1 = 3 here, so it lands just before the
				// same target item.
				if (index >= m_InsertIndex)
					m_InsertIndex = m_InsertAfter ? m_InsertIndex + 1 : m_InsertIndex;
				else
					m_InsertIndex = m_InsertAfter ? m_InsertIndex : m_InsertIndex - 1;

				m_Parent.Commands.Insert (m_InsertIndex, command);

				if (m_Parent is NMenuWindow)
					m_Parent.ApplyStyle (command);
				
				command.OwnerCollection.m_LockCount--;
			}
			else
			{
				// In a different collection the source removal does not shift target indices, so
				// only the after-adjustment is needed.
				m_InsertIndex = m_InsertAfter ? m_InsertIndex + 1 : m_InsertIndex;
				command.OwnerCollection.Remove (command);

				// Clamped to 0..Count so Insert stays in range; for example, index 2 after in a
				// collection of 3 becomes 3 and is appended.
				m_InsertIndex = Math.Min(m_InsertIndex, m_Parent.Commands.Count);
				m_InsertIndex = Math.Max(m_InsertIndex, 0);

				m_Parent.Commands.Insert (m_InsertIndex, command);
				
				if (m_Parent is NMenuWindow)
					m_Parent.ApplyStyle (command);
			}
		}
		
		/// <summary>
		/// Disposes the manager's DraggedCommand and refreshes its former parent's layout.
		/// </summary>
		internal void DeleteDraggedCommand ()
		{
			NCommand command = null;
			if (m_Parent.m_Manager != null)
				command = m_Parent.m_Manager.DraggedCommand;
			
			if (command == null)
				return;
			
			NCommandParent parent = command.m_Parent;
			int index = parent != null ? parent.Commands.IndexOf (command) : -1;
			
			// A deleted command that began a group passes BeginGroup to the next command, but only
			// when its index is above 1 and it is not last; for example, with five commands,
			// deleting index 2 gives BeginGroup to index 3.
			if (index > 1 && index < parent.Commands.Count - 1)
			{
				NCommand next = parent.Commands[index + 1];
				if (command.m_Properties.BeginGroup)
					next.m_Properties.BeginGroup = true;
			}
			
			command.Dispose ();
			
			if (parent != null)
				parent.UpdateCommands (true, true);
		}
		
		/// <summary>
		/// Recomputes the insert position from the current mouse position and returns where the
		/// insertion bar goes, or an empty rectangle when no mark should show.
		/// </summary>
		internal Rectangle GetDragMarkBounds (NCommand command)
		{
			// A default Rectangle equals Rectangle.Empty, which DrawDragMark treats as no mark.
			Rectangle drag = new Rectangle();
			UpdateInsertPosition ();
			
			// For a command from this same parent, positions that would leave it where it is reset
			// the insert index to -1 and yield no mark.
			if (command != null && command.m_Parent == m_Parent)
				if (!IsValidDropPosition (command))
				{
					m_InsertIndex = -1;
					return drag;
				}
			
			// With no insert position, a 6-pixel bar is centred across the parent; for example, a
			// horizontal parent 100 by 24 gets (48, 2, 6, 20). Layouts not listed keep the empty
			// rectangle.
			if (m_InsertIndex == -1)
			{
				CommandLayout layout = m_Parent.LayoutMode;
				
				switch (layout)
				{
					case CommandLayout.HorizontalSingleRow:
					case CommandLayout.HorizontalWrapping:
						drag = new Rectangle(m_Parent.Width / 2 - 2, 2, 6, m_Parent.Height - 4);
						break;
					case CommandLayout.VerticalMaxWidth:
					case CommandLayout.VerticalSingleColumn:
						drag = new Rectangle(2, m_Parent.Height / 2 - 2, m_Parent.Width - 4, 6);
						break;
					case CommandLayout.VerticalWrapping:
						drag = new Rectangle(2, m_Parent.Height / 2 - 2, m_Parent.Width - 4, 6);
						break;
				}

				return drag;
			}
			
			// Otherwise a 6-pixel bar straddles the target's leading or trailing edge, starting 4
			// pixels before it; for example, a left edge at 40 covers 36 to 42.
			NCommand target = m_Parent.Commands[m_InsertIndex];
			Rectangle rect = target.m_State.Bounds;
			
			switch (m_Parent.LayoutMode)
			{
				case CommandLayout.HorizontalSingleRow:
					if (m_InsertAfter){drag = new Rectangle(rect.Right - 4, rect.Top, 6, rect.Height);}
					else {drag = new Rectangle(rect.Left - 4, rect.Top, 6, rect.Height);}; break;
				case CommandLayout.HorizontalWrapping:
					if (m_InsertAfter) {drag = new Rectangle(rect.Right - 4, rect.Top, 6, rect.Height);}
					else {drag = new Rectangle(rect.Left - 4, rect.Top, 6, rect.Height);}; break;
				case CommandLayout.VerticalMaxWidth:
				case CommandLayout.VerticalSingleColumn:
					if (m_InsertAfter) {drag = new Rectangle(rect.Left, rect.Bottom - 4, rect.Width, 6);}
					else {drag = new Rectangle(rect.Left, rect.Top - 4, rect.Width, 6);}; break;
				case CommandLayout.VerticalWrapping:
					if (m_InsertAfter) {drag = new Rectangle(rect.Left, rect.Bottom - 4, rect.Width, 6);}
					else {drag = new Rectangle(rect.Left, rect.Top - 4, rect.Width, 6);}; break;
			}
			
			return drag;
		}
		
		/// <summary>
		/// Invalidates the previously stored area and stores the new one. When the new bounds are
		/// empty, invalidation happens only if a mark was stored.
		/// </summary>
		internal void DrawDragMark (NCommand command)
		{
			Rectangle drag = GetDragMarkBounds (command);

			if (drag == Rectangle.Empty)
			{
				if (m_DragMarkBounds != Rectangle.Empty)
				{
					m_Parent.Invalidate (m_DragMarkBounds, true);
					m_DragMarkBounds = drag;
				}
				
				return;
			}
			
			m_Parent.Invalidate (m_DragMarkBounds, true);
			m_DragMarkBounds = drag;
		}
		
		/// <summary>
		/// Applies only when the owner manager has a dragged command from this parent. For a
		/// command at index 3: insert before 3 is refused, after 3 and before 4 need Copy, after 4
		/// is allowed, after 2 is refused, and before 2 is allowed.
		/// </summary>
		internal bool IsValidDropPosition (NCommand command)
		{
			if (m_Parent.OwnerManager.DraggedCommand == null || m_Parent != command.m_Parent)
				return true;
			
			int index = m_Parent.Commands.IndexOf (command);

			if (index == m_InsertIndex)
				return (m_Effect & DragDropEffects.Copy) != 0 && m_InsertAfter;
			else if (index == m_InsertIndex - 1)
			{
				if (m_InsertAfter)
					return true;
				else
					return !((m_Effect & DragDropEffects.Copy) == 0);
			}
			else if (index == m_InsertIndex + 1)
			{
				if (m_InsertAfter)
					return false;
				else return true;
			}
			
			return true;
		}
		
		/// <summary>
		/// Uses Control.MousePosition rather than the event point. A parent with no visible
		/// commands is marked as an empty target; otherwise the insert state is reset and the hit
		/// test for the layout mode sets it. Unknown layouts leave the index at -1.
		/// </summary>
		internal void UpdateInsertPosition ()
		{
			ArrayList visible = m_Parent.Commands.GetCommands (CommandFilter.Default, false);
			if (visible.Count == 0)
			{
				m_InsertIndex = -1;
				m_EmptyTarget = true;
				return;
			}
			
			m_InsertAfter = false;
			m_InsertIndex = -1;
			Point pt = m_Parent.PointToClient (Control.MousePosition);
			switch(m_Parent.LayoutMode)
			{
				case CommandLayout.HorizontalSingleRow:
					HitTestHorizontal (visible, pt); return;
				case CommandLayout.VerticalMaxWidth:
				case CommandLayout.VerticalSingleColumn:
					HitTestVertical (visible, pt); return;
				case CommandLayout.HorizontalWrapping:
					HitTestHorizontalWrapping (visible, pt); return;
				case CommandLayout.VerticalWrapping:	
					HitTestVerticalWrapping (visible, pt); return;
				default: return;
			}
		}
		
		/// <summary>
		/// Picks the first visible command whose right edge reaches the cursor's X and inserts
		/// before it, or after it when the cursor is past its midpoint. For example, Left 20 and
		/// Width 30 give a midpoint of 35, so X = 40 inserts after. m_InsertIndex is an index into
		/// the full Commands collection, not the visible list.
		/// </summary>
		internal void HitTestHorizontal (ArrayList commands, Point pt)
		{
			for (int i = 0, count = commands.Count; i < count; i++)
			{
				NCommand command = commands[i] as NCommand;
				Rectangle rect = command.m_State.Bounds;
				int idx = m_Parent.Commands.IndexOf (command);
				m_InsertIndex = idx;

				if (rect.Right >= pt.X)
				{
					int mid = rect.Left + rect.Width / 2;

					if (mid < pt.X)
						m_InsertAfter = true;
				
					return;
				}
			}
			
			// When the loop finds nothing, the last visible command becomes the target.
			NCommand target = commands[commands.Count - 1] as NCommand;
			Rectangle r = target.m_State.Bounds;
			int index = m_Parent.Commands.IndexOf (target);
			m_InsertIndex = index;

			if (pt.X <= r.Right)
				m_InsertIndex = 0;
			else
				m_InsertAfter = true;
		}

		/// <summary>
		/// Finds the first visible command whose bottom reaches the cursor's Y, which picks the
		/// row, and HitTestRow then scans that row horizontally.
		/// </summary>
		internal void HitTestHorizontalWrapping (ArrayList commands, Point pt)
		{
			for (int i = 0, count = commands.Count; i < count; i++)
			{
				NCommand command = commands[i] as NCommand;
				Rectangle rect = command.m_State.Bounds;
				int idx = m_Parent.Commands.IndexOf (command);
				m_InsertIndex = idx;

				if (rect.Bottom >= pt.Y)
				{
					HitTestRow (command, pt);
					return;
				}
			}
			
			NCommand target = commands[commands.Count - 1] as NCommand;
			Rectangle r = target.m_State.Bounds;
			int index = m_Parent.Commands.IndexOf (target);
			m_InsertIndex = index;

			if (pt.X <= r.Right)
				m_InsertIndex = 0;
			else
				m_InsertAfter = true;
		}
		
		/// <summary>
		/// Picks the first visible command whose bottom reaches the cursor's Y and lets
		/// HitTestColumn refine the position within its group.
		/// </summary>
		internal void HitTestVerticalWrapping (ArrayList commands, Point pt)
		{
			for (int i = 0, count = commands.Count; i < count; i++)
			{
				NCommand command = commands[i] as NCommand;
				Rectangle rect = command.m_State.Bounds;
				int idx = m_Parent.Commands.IndexOf (command);
				m_InsertIndex = idx;
				
				if (rect.Bottom >= pt.Y)
				{
					HitTestColumn (command, pt);
					return;
				}
			}
			
			NCommand target = commands[commands.Count - 1] as NCommand;
			Rectangle r = target.m_State.Bounds;
			int index = m_Parent.Commands.IndexOf (target);
			m_InsertIndex = index;

			if (pt.Y <= r.Bottom)
				m_InsertIndex = 0;
			else
				m_InsertAfter = true;
		}
		
		/// <summary>
		/// Vertical counterpart of HitTestHorizontal, comparing Y against each command's bottom
		/// edge and vertical midpoint.
		/// </summary>
		internal void HitTestVertical (ArrayList commands, Point pt)
		{
			for (int i = 0, count = commands.Count; i < count; i++)
			{
				NCommand command = commands[i] as NCommand;
				Rectangle rect = command.m_State.Bounds;
				int idx = m_Parent.Commands.IndexOf (command);
				m_InsertIndex = idx;

				if (rect.Bottom >= pt.Y)
				{
					int mid = rect.Top + rect.Height / 2;

					if (mid < pt.Y)
						m_InsertAfter = true;
				
					return;
				}
			}
			
			NCommand target = commands[commands.Count - 1] as NCommand;
			Rectangle r = target.m_State.Bounds;
			int index = m_Parent.Commands.IndexOf (target);
			m_InsertIndex = index;

			if (pt.Y <= r.Bottom)
				m_InsertIndex = 0;
			else
				m_InsertAfter = true;
		}
		
		/// <summary>
		/// Scans forward from start, skipping invisible commands. A command with a different
		/// m_RowIndex ends the row, and the position becomes the index just before it.
		/// </summary>
		internal void HitTestRow (NCommand start, Point pt)
		{
			int idx = m_Parent.Commands.IndexOf (start);
			int row = start.m_State.m_RowIndex;

			for (int i = idx; i < m_Parent.Commands.Count; i++)
			{
				NCommand command = m_Parent.Commands[i];
				if (!(command.m_State.Visible))
				{
					continue;
				}
				
				m_InsertIndex = i;
				if (command.m_State.m_RowIndex != row)
				{
					m_InsertIndex = i - 1;
					break;
				}

				Rectangle rect = command.m_State.Bounds;
				if (rect.Right >= pt.X)
				{
					int mid = rect.Left + rect.Width / 2;

					if (mid < pt.X)
						m_InsertAfter = true;
				
					return;
				}
			}

			// Reached when no command in the row reaches the cursor's X, so the drop goes after
			// the last index scanned.
			m_InsertAfter = true;
		}
		
		/// <summary>
		/// Like HitTestRow, but compares Y and does not skip invisible commands; commands sharing
		/// start's m_RowIndex form the group.
		/// </summary>
		internal void HitTestColumn (NCommand start, Point pt)
		{
			int idx = m_Parent.Commands.IndexOf (start);
			int row = start.m_State.m_RowIndex;

			for (int i = idx, count = m_Parent.Commands.Count; i < count; i++)
			{
				NCommand command = m_Parent.Commands[i];
				
				m_InsertIndex = i;

				if (command.m_State.m_RowIndex != row)
				{
					m_InsertIndex = i - 1;
					break;
				}

				Rectangle rect = command.m_State.Bounds;
				if (rect.Bottom >= pt.Y)
				{
					int mid = rect.Top + rect.Height / 2;

					if (mid < pt.Y)
						m_InsertAfter = true;
				
					return;
				}
			}

			m_InsertAfter = true;
		}

		#endregion

		#region Fields
		
		[NonSerialized] internal NCommandParent m_Parent;
		[NonSerialized] internal Rectangle m_DragMarkBounds;
		/// <summary>
		/// Index into m_Parent.Commands, where -1 means no position; it is set by the hit tests and
		/// read by the drop methods.
		/// </summary>
		[NonSerialized] internal int m_InsertIndex;
		/// <summary>
		/// True when the drop goes after the command at m_InsertIndex rather than before it.
		/// </summary>
		[NonSerialized] internal bool m_InsertAfter;
		[NonSerialized] internal DragDropEffects m_Effect;
		
		
		/// <summary>
		/// Lets OnDragDrop accept a drop with no insert index, which it turns into index 0.
		/// </summary>
		internal bool m_EmptyTarget;
		
		#endregion
	}
	
	#region NCommandBarsManagerData
	
	/// <summary>
	/// Serializable snapshot of a command bars manager. The serialized fields hold the parts, and
	/// the non-serialized m_Flags picks which ones SaveData and LoadData handle.
	/// </summary>
	[Serializable]
	public class NCommandBarsManagerData : NCommandBarsData
	{
		#region Constructors

		public NCommandBarsManagerData ()
		{
			m_arrToolbarsData = new ArrayList ();
			m_arrRanges = new ArrayList ();
			m_arrContexts = new ArrayList ();
			m_arrContexts = new ArrayList ();
			m_arrImageLists = new ArrayList ();
			
			m_Flags = NCommandBarsState.Flags.None;
		}
		
		#endregion

		#region Public Methods

		/// <summary>
		/// Does nothing without a manager or with no flags. Otherwise it records the manager's
		/// type, palette and shortcut, then saves each flagged part.
		/// </summary>
		public override void SaveData ()
		{
			if (m_Manager == null || m_Flags == NCommandBarsState.Flags.None)
				return;

			m_Type = m_Manager.GetType ();
			
			m_Palette = m_Manager.m_Palette;
			m_Shortcut = m_Manager.m_Shortcut;
			
			if ((m_Flags & NCommandBarsState.Flags.ImageLists) == NCommandBarsState.Flags.ImageLists)
				SaveImageLists ();

			if ((m_Flags & NCommandBarsState.Flags.Ranges) == NCommandBarsState.Flags.Ranges)
				SaveRanges ();
			
			if ((m_Flags & NCommandBarsState.Flags.Contexts) == NCommandBarsState.Flags.Contexts)
				SaveContexts ();

			if ((m_Flags & NCommandBarsState.Flags.Toolbars) == NCommandBarsState.Flags.Toolbars)
				SaveToolbarsData ();
		}
		
		/// <summary>
		/// The palette is copied into the manager's existing palette object. The manager is hidden
		/// while each flagged part is cleared and reloaded, then shown again.
		/// </summary>
		public override void LoadData ()
		{
			if (m_Manager == null || m_Flags == NCommandBarsState.Flags.None)
				return;

			m_Manager.m_Palette.Copy (m_Palette);
			m_Manager.m_Shortcut = m_Shortcut;
			
			m_Manager.Hide ();

			if ((m_Flags & NCommandBarsState.Flags.ImageLists) == NCommandBarsState.Flags.ImageLists)
			{
				m_Manager.m_arrImageLists.Clear ();
				LoadImageLists ();
			}

            if ((m_Flags & NCommandBarsState.Flags.Ranges) == NCommandBarsState.Flags.Ranges)
			{
				m_Manager.m_Repository.m_arrRanges.Clear ();
				LoadRanges ();
			}

			if ((m_Flags & NCommandBarsState.Flags.Contexts) == NCommandBarsState.Flags.Contexts)
			{
				m_Manager.m_Repository.m_arrContexts.Clear ();
				LoadContexts ();
			}

			if ((m_Flags & NCommandBarsState.Flags.Toolbars) == NCommandBarsState.Flags.Toolbars)
			{
				m_Manager.m_Toolbars.Clear ();
				LoadToolbarsData ();
			}

			m_Manager.Show ();
		}
		
		/// <summary>
		/// Returns no object; restoring goes into an existing manager through LoadData.
		/// </summary>
		public override object CreateObject ()
		{
			return null;
		}
		
		#endregion
		
		#region Protected Methods
		
		/// <summary>
		/// Each toolbar supplies its own NDockingToolbarData, which is given the manager, saved,
		/// and kept in toolbar order.
		/// </summary>
		protected virtual void SaveToolbarsData ()
		{
			m_arrToolbarsData.Clear ();
			for (int i = 0, count = m_Manager.m_Toolbars.Count; i < count; i++)
			{
				NDockingToolbar toolbar= m_Manager.m_Toolbars[i];
				NDockingToolbarData data = (NDockingToolbarData)toolbar.GetSerializationData ();
				
				data.m_Manager = m_Manager;

				data.SaveData ();
				m_arrToolbarsData.Add (data);
			}
		}
		
		/// <summary>
		/// First pass: each toolbar is created from its saved type (non-public constructors
		/// allowed), loaded, given its saved or last-docked dock style, and added.
		/// </summary>
		protected virtual void LoadToolbarsData ()
		{
			int count = m_arrToolbarsData.Count;
			
			for (int i = 0; i < count; i++)
			{
				NDockingToolbarData data = (NDockingToolbarData)m_arrToolbarsData[i];
				
				data.m_Manager = m_Manager;
				
				NDockingToolbar toolbar = (NDockingToolbar)Activator.CreateInstance (data.m_Type, true);
				
				data.m_Toolbar = toolbar;
				
				data.LoadData ();
				
				if (data.m_DockStyle != DockStyle.None)
					toolbar.m_DockStyle = data.m_DockStyle;
				else
					toolbar.m_DockStyle = data.m_LastDockedData.m_DockStyle;
					
				m_Manager.m_Toolbars.Add (toolbar);
			}

			// Second pass, with dock layout suspended: the list was cleared in LoadData, so
			// toolbar i pairs with data i. Each toolbar is docked at its saved row and location or
			// left floating, then its visibility is restored.
			m_Manager.SuspendDocksLayout ();
			
			count = m_arrToolbarsData.Count;
			
			for (int i = 0; i < count; i++)
			{
				NDockingToolbar toolbar = m_Manager.m_Toolbars[i];
				NDockingToolbarData data = (NDockingToolbarData)m_arrToolbarsData[i];
				
				toolbar.RowIndex = data.m_RowIndex;
				
				if (data.m_DockStyle == DockStyle.None)
					toolbar.Dock = DockStyle.None;
				else
					toolbar.m_DockZone.DockToolbar (toolbar, data.m_Location);
				
				toolbar.Visible = data.m_bVisible;
			}
			
			m_Manager.UpdateToolbarsState ();
			m_Manager.ResumeDocksLayout (true);
		}
		
		protected virtual void SaveRanges ()
		{
			m_arrRanges.Clear ();
			for (int i = 0, count = m_Manager.m_Repository.m_arrRanges.Count; i < count; i++)
				m_arrRanges.Add (m_Manager.m_Repository.m_arrRanges[i]);
		}

		protected virtual void LoadRanges ()
		{
			for (int i = 0, count = m_arrRanges.Count; i < count; i++)
				m_Manager.m_Repository.m_arrRanges.Add (m_arrRanges[i] as NRange);
		}
		
		protected virtual void SaveContexts ()
		{
			m_arrContexts.Clear ();
			for (int i = 0, count = m_Manager.m_Repository.m_arrContexts.Count; i < count; i++)
			{
				NCommandContext context = m_Manager.m_Repository.m_arrContexts[i];
				NCommandContextData data = (NCommandContextData)context.GetSerializationData ();
				
				data.Manager = m_Manager;
				
				data.SaveData ();
				
				m_arrContexts.Add (data);
			}
		}
		
		/// <summary>
		/// First pass creates every context and adds it in saved order. Second pass pairs context i
		/// with data i and resolves nested contexts, which runs only after every context from the
		/// list has been added.
		/// </summary>
		protected virtual void LoadContexts ()
		{
			NCommandContext context;
			int count = m_arrContexts.Count;

			for (int i = 0; i < count; i++)
			{
				NCommandContextData data = (NCommandContextData)m_arrContexts[i];
				context = (NCommandContext)Activator.CreateInstance (data.m_Type, true);
				data.Manager = m_Manager;

				m_Manager.m_Repository.m_arrContexts.Add ((NCommandContext)data.CreateObject ());
			}

			for (int i = 0; i < count; i++)
			{
				NCommandContextData data = (NCommandContextData)m_arrContexts[i];
				context = m_Manager.m_Repository.m_arrContexts[i];

				data.Manager = m_Manager;
				data.Context = context;
				
				data.ResolveNestedContexts ();
			}
		}
		
		/// <summary>
		/// Each manager ImageList is wrapped in an NImageListData, and loading rebuilds them in the
		/// same order through CreateObject.
		/// </summary>
		protected virtual void SaveImageLists ()
		{
			m_arrImageLists.Clear ();
			
			for (int i = 0, count = m_Manager.m_arrImageLists.Count; i < count; i++)
				m_arrImageLists.Add (new NImageListData (m_Manager.m_arrImageLists[i]));
		}
		
		protected virtual void LoadImageLists ()
		{
			for (int i = 0, count = m_arrImageLists.Count; i < count; i++)
			{
				NImageListData data = (NImageListData)m_arrImageLists[i];
				m_Manager.m_arrImageLists.Add ((ImageList)data.CreateObject ());
			}
		}
		
		#endregion

		#region Non-Serialized Fields

		/// <summary>
		/// Not serialized, so it must be set after deserialization; while it is None, SaveData and
		/// LoadData return at once.
		/// </summary>
		[NonSerialized] protected internal NCommandBarsState.Flags m_Flags;

		#endregion
		
		#region Serialized Fields

		protected internal NPalette m_Palette;
		protected internal ArrayList m_arrToolbarsData, m_arrRanges, m_arrContexts, m_arrImageLists;
		protected internal NShortcut m_Shortcut;

		#endregion
	}
	
	#endregion
}
