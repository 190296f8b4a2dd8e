using System;
using System.ComponentModel;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.Dom.Forms;
using Nevron.Utility;
using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents an abstract base class for command parents which are part of the command bars architecture.
	/// </summary>
	[ToolboxItem(false)]
	[LicenseProvider(typeof(NCommandParentLicenseProvider))]
	public abstract partial class NCommandParent : Control, 
		INImageListProvider, INRendererProvider, INPaletteProvider, INCommandCollection
	{
		#region Construction and Disposal

        /// <summary>
        /// Class constructor, creates an instance of this class.
        /// </summary>
        /// <param name="manager">The command bars manager to use to initialize the command parent</param>
		public NCommandParent(NCommandBarsManager manager) : this()
		{
			// The manager is assigned after this() has run InitDefault, so nothing inside
			// InitDefault can see it.
			m_Manager = manager;
		}
		/// <summary>
		/// Class constructor, creates an instance of this class.
		/// </summary>
		public NCommandParent() : base()
		{
            // License validation runs before any other initialization, so an unlicensed type
            // throws before the timer, commands or renderer are created.
            NUIManager.ValidateLicense(GetType(), EditionType.LargeBusiness);

            // init default values
			InitDefault();

            // control styles
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			// ResizeRedraw invalidates the whole control on every resize, because layout positions
			// depend on the current size.
			SetStyle(ControlStyles.ResizeRedraw, true);
			// Required for BackColor to accept Color.Transparent when BackgroundType is
			// Transparent; without it the assignment throws.
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);

			// create the timer
			m_Timer = new Timer();
			// The timer drives the delayed automatic drop-down of a hovered command; its interval
			// is reloaded from the same shared delay each time a command becomes hovered.
			m_Timer.Interval = NUIManager.m_MenuOptions.m_nDropDownDelay;
			m_Timer.Tick += new EventHandler(OnTimer);
			// The dirty counter starts at zero; InitDefault has already run at this point.
			m_iDirty = 0;
		}
		#region PRIVATE: Class Constructor

		/// <summary>
		/// Class constructor
		/// </summary>
		static NCommandParent()
		{
			// Unique keys for the Events handler list, shared by all instances so add, remove and
			// fire use the same key.
			s_CommandClickEvent = new object();
			s_CommandPopupEvent = new object();
			// One tooltip window is shared by every command parent, so leaving any parent removes
			// the tooltip wherever it was shown.
			s_Tooltip = new NTooltip();
		}
		#endregion

		#endregion

		#region Public Methods

		/// <summary>
		/// Gets an array list of the NCommand objects for the command parent.
		/// </summary>
		/// <returns>An array list of the NCommand objects for the command parent.</returns>
		public ArrayList GetCommands()
		{
			return GetCommands(false);
		}
		/// <summary>
		/// Gets an array list of the NCommand objects for the command parent.
		/// </summary>
		/// <param name="visibleOnly">A value specifying whether to include only visible commands</param>
		/// <returns>An array list of the NCommand objects for the command parent.</returns>
		public ArrayList GetCommands(bool visibleOnly)
		{
            // validate
            if (m_Commands == null)
                return null;

			
			// The result is flattened depth-first: each command is followed directly by its
			// descendants.
			ArrayList list = new ArrayList();
			NCommand comm;
			int count = m_Commands.Count;
			// Only commands whose meaning overlaps the Default flag set are returned; other
			// meanings are skipped together with their children.
			CommandMeaning mean = CommandMeaning.Default;

			for (int i = 0; i < count; i++)
			{
				// get the command
				comm = m_Commands[i];
				// if the command is suited
				if ((comm.m_Meaning & mean) != 0)
				{
					// In visible-only mode a command must be both visible and attached to a
					// parent.
					if (visibleOnly == false || (comm.m_State.Visible && comm.m_Parent != null))
					{
						// add it
						list.Add(comm);
						// add the children
						if (comm.m_Commands.Count != 0)
						{
							// In visible-only mode children are added only for the command that is
							// currently dropped down, so the list mirrors what is actually on
							// screen.
							if (visibleOnly == false || comm.m_State.m_State == CommandState.DroppedDown)
								list.AddRange(GetChildCommands(comm, visibleOnly));
						}
					}
				}
			}

			return list;
		}
		/// <summary>
		/// Recursive helper with the same filter rules as GetCommands; returns an empty list, never
		/// null, when the parent has no children.
		/// </summary>
		private ArrayList GetChildCommands(NCommand parent, bool visibleOnly)
		{
			ArrayList list = new ArrayList();

			// validate
            if (parent.m_Commands.Count == 0)
                return list;

			
			NCommand comm;
			int count = parent.m_Commands.Count;
			CommandMeaning mean = CommandMeaning.Default;

			for (int i = 0; i < count; i++)
			{
				// get the command
                comm = parent.m_Commands[i];
				// if the command is suited
				if ((comm.m_Meaning & mean) != 0)
				{
					if (visibleOnly == false ||(comm.m_State.Visible && comm.m_Parent != null))
					{
						// add it
						list.Add(comm);
						// add the children
						if (comm.m_Commands.Count != 0)
						{
							if (visibleOnly == false || comm.m_State.m_State == CommandState.DroppedDown)
								list.AddRange(GetChildCommands(comm, visibleOnly));
						}
					}
				}
			}

			return list;
		}
		/// <summary>
		/// Applies the current style to the given command. It is invoked when a command is added to the toolbar and
		/// when the style property changes.
		/// </summary>
		/// <param name="comm">The NCommand object to apply the current style to.</param>
		public virtual void ApplyStyle(NCommand comm)
		{
			// A command with the Default style takes the parent's default style; an explicit style
			// on the command always wins.
			if (comm.m_Properties.m_Style == CommandStyle.Default)
			{
                comm.m_State.m_CurrStyle = m_DefaultCommandStyle;
			}
			else
			{
                comm.m_State.m_CurrStyle = comm.m_Properties.m_Style;
			}

            // Only a missing image list is filled in from the parent, so a command's own image
            // list is never overwritten here.
            if (comm.m_Properties.m_ImageList == null)
				comm.m_Properties.m_ImageList = m_ImageList;
		}
		/// <summary>
		/// Determines whether the command parent can accept a change to a certain property.
		/// </summary>
		/// <param name="propName">The name of the property that is to be changed.</param>
		/// <param name="value">The new value of the property</param>
		/// <returns>True if the change is accepted, false otherwise.</returns>
		public virtual bool CanAcceptPropertyChange(string propName, object value)
		{
			return true;
		}
		/// <summary>
		/// Processes a keyboard shortcut occuring on this parent. 
		/// </summary>
		/// <param name="e">The KeyEventArgs object associated with the keystroke that invokes the shortcut process.</param>
		/// <returns>True if any of the command hosted by this command parent is bound to the shortcut, false otherwise.</returns>
		public virtual bool ProcessShortcut(KeyEventArgs e)
		{
            // validate
            if (m_Commands == null || m_Commands.Count == 0)
                return false;
			
			
			NCommand child, found;
			int count = m_Commands.Count;
			for (int i = 0; i < count; i++)
			{
				// get the child 
                child = m_Commands[i];
                // Only available, visible and enabled top-level commands, and their subtrees, are
                // searched; a disabled top-level command hides every shortcut beneath it.
                if (child.m_bAvailable && child.m_Properties.m_bVisible && child.m_Properties.m_bEnabled)
                {
                    // Both the key code and the modifiers must match exactly, so Ctrl+S does not
                    // trigger a command bound to Ctrl+Shift+S.
                    if (child.m_Properties.m_Shortcut.m_KeyCode == e.KeyCode && child.m_Properties.m_Shortcut.m_Modifiers == e.Modifiers)
                    {
                        // The first match in collection order is clicked and the search stops, so
                        // duplicate shortcuts resolve to the earliest command.
                        child.PerformClick();
                        return true;
                    }
                    else if (child.m_Commands.Count != 0)
                    {
                        // Nested commands are searched without the enabled or visible checks that
                        // apply at the top level.
                        found = FindShortcutCommand(e, child);
                        if (found != null)
                        {
                            found.PerformClick();
                            return true;
                        }
                    }
                }
			}

			return false;
		}
		/// <summary>
		/// Resets the command parent. This means that the parent will be repopulated with the default set of commands.
		/// By default this method pops up a confirmation dialog, box but this can be changed with the showConfirm argument.
		/// </summary>
		/// <param name="showConfirm">A value specifying whether to show confirmation box. Default value is true.</param>
		public virtual void Reset(bool showConfirm)
		{
			// When reset is disallowed the call does nothing, even without confirmation.
			if (!m_bAllowReset)
				return;

			if (showConfirm)
			{
				DialogResult ret = 
					MessageBox.Show("Are you sure you want to reset the state of the \"" + Text + "\" command parent?",
					"Nevron CommandBars", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
				// Both No and Cancel abort the reset.
				if (ret != DialogResult.Yes)
					return;
			}

			// Without a default range or a manager there is nothing to rebuild from, so reset only
			// restores each command's visibility from its own Visible property and re-lays out.
			if (m_iDefaultRangeID == -1 || m_Manager == null)
			{
				// update commands visibility
				foreach (NCommand command in m_Commands)
				{
					command.SetVisibility(command.m_Properties.m_bVisible);
				}

				UpdateCommands(true, true);
			}
			else
			{
				// Suspending stops the insert and remove handlers from re-measuring and re-laying
				// out once per command while the collection is torn down and rebuilt.
				Suspend = true;

				// remove the customize command
				m_Commands.Remove(m_CustomizeCommand);

				// dispose all commands
				int count = m_Commands.Count;
				// Disposal walks backwards because each disposed command may remove itself from
				// the collection, which would shift later indexes in a forward loop.
				for (int i = count-1; i >= 0; i--)
					m_Commands[i].Dispose();

				// populate from default command range
				ArrayList contexts = m_Manager.m_Contexts.GetContextsByRangeID(m_iDefaultRangeID, true);
				// add all root nodes
				NCommandContext context;
				NCommand comm;
				
				for (int i = 0; i < contexts.Count; i++)
				{
					context = contexts[i] as NCommandContext;
					// Only top-level contexts become root commands; their child contexts are
					// expected to be built by NCommand.FromContext.
					if (context.IsTopLevel)
					{
						comm = NCommand.FromContext(context);
						m_Commands.Add(comm);
						// process command style
						ApplyStyle(comm);
					}
				}

				// update after reset	
				UpdateAfterReset();
				// resume layout
				Suspend = false;
				// 
				UpdateCommands(true, true);
			}
		}
		/// <summary>
		/// Partial updates only those commands which can't be updated by the manager or the parent.
		/// </summary>
		public virtual void SmartRefresh()
		{
            if (m_Commands == null)
                return;
		

			int count = m_Commands.Count;
			NCommand comm;
			Rectangle total = new Rectangle();
			int cur_count = 0;
			// One state object is reused for every command and reset before each query.
			NCommandUIState state = NCommandUIState.Empty;
			CommandMeaning mean = CommandMeaning.Default;

			for (int i = 0; i < count; i++)
			{
				comm = m_Commands[i];
				if ((comm.m_Meaning & mean) != 0 && comm.m_State.Visible)
				{
					state.Reset();
					// A command whose controller is another NCommand is queried through that
					// controller and its context, so linked commands share one UI state.
					state.Command = comm.m_Properties.m_Controller is NCommand ? (NCommand)comm.m_Properties.m_Controller : comm;
					state.Context = state.Command.m_Context;
					comm.OnQueryUIState(ref state);

					if (state.Changed)
					{
						// The dirty area grows as the union of every changed command's rectangle;
						// for example, rects at x=0..20 and x=40..60 union to x=0..60, covering
						// the gap between them.
						total = cur_count == 0 ? comm.m_State.m_CommandRect : Rectangle.Union(total, comm.m_State.m_CommandRect);
						++cur_count;
					}
				}
			}

			// refresh the area
			if (cur_count != 0)
			{
				// Update paints the invalidated area immediately instead of waiting for the next
				// WM_PAINT.
				Invalidate(total, true);
				Update();
			}
		}
		/// <summary>
		/// Updates the commands in the command parent.
		/// </summary>
		/// <param name="measure">Specifies whether to remeasure the commands</param>
		/// <param name="refresh">Specifies whether to refresh the command parent before updating.</param>
		public virtual void UpdateCommands(bool measure, bool refresh)
		{
			// No work while disposing or while any suspend level is active; callers rely on a
			// later call once Suspend drops back to zero.
			if (m_bDisposing || m_iSuspendCount != 0)
				return;

			// measure all commands
			if (measure)
				MeasureCommands();

			NCommand comm;
			CommandLayout layout = m_CommandLayout;
			// Wrapping layout must arrange first, because the number of rows decides the control's
			// size; the other layouts size the control first and then arrange within it.
			if (layout == CommandLayout.HorizontalWrapping)
			{
				// lay out 
				m_Layout.Arrange();
				// resize control
				SetSize();
			}
			else
			{
				// resize control
				SetSize();
				// lay out 
				m_Layout.Arrange();
			}

			// update dropdown
			if (refresh)
				Invalidate(true);

			// set popup if needed
			if (m_Manager == null || !NCommandBarsManager.s_bCustomizing)
				return;

			comm = m_Commands[CommandState.DroppedDown];
			// Pendant commands are not re-dropped.
			if (comm == null || comm.m_Meaning == CommandMeaning.Pendant)
				return;

			// Closing and reopening places the menu at the command's newly computed rectangle.
			ClearDropped(comm);
			SetDropped(comm);
		}
		/// <summary>
		/// Determines whether the command parent hosts a given menu window.
		/// </summary>
		/// <param name="menu">The NMenuWindow in question.</param>
		/// <returns>True if the parent hosts the menu, false otherwise.</returns>
		public virtual bool ContainsMenu(NMenuWindow menu)
		{
			// An empty collection cannot host any menu, so the call returns early.
			if (m_Commands.Count == 0)
				return false;

			// get the command
			NCommand comm = m_Commands[CommandState.DroppedDown];
			
			// Only the dropped-down command's menu, or a menu nested inside it, counts as hosted.
			if (comm == null)
				return false;

			// check for equality
			if (comm.m_Menu == menu)
				return true;

			// check for the contsins method
			return comm.m_Menu.Contains(menu);
		}
		/// <summary>
		/// Invalidates the area occupied by a given command.
		/// </summary>
		/// <param name="comm">The command which screen representation is to be invalidated.</param>
		public virtual void InvalidateCommand(NCommand comm)
		{
			// Commands that belong to another parent are ignored, so their rectangles are not
			// invalidated in this control's coordinates.
			if (!m_Commands.Contains(comm))
				return;

			Rectangle rect = comm.m_State.m_CommandRect;
			// A highlighted command paints outside its rectangle, so the area grows by 6 pixels
			// per side; a 20x20 command invalidates 32x32.
			if (comm.m_Properties.m_bHighlighted)
				rect.Inflate(6, 6);

			Invalidate(rect, true);
		}
		#region Public Events

		/// <summary>
		/// Fired when a command hosted by this parent is clicked. Typically this event is fired only
		/// by a top level parents such as NToolbar and NContextMenu.
		/// </summary>
		[Category("Nevron.CommandParent")]
		[Description("Fired when a command hosted by this parent is clicked. Typically this event is fired only by a top level parents such as NToolbar and NContextMenu.")]
		public event CommandEventHandler CommandClick
		{
			add{ Events.AddHandler(s_CommandClickEvent, value); }
			remove{ Events.RemoveHandler(s_CommandClickEvent, value); }
		}
		/// <summary>
		/// Fired when a command hosted by this parent is about to display its drop-down menu. Typically this event is fired only
		/// by a top level parents such as NToolbar and NContextMenu.
		/// </summary>
		[Category("Nevron.CommandParent")]
		[Description("Fired when a command hosted by this parent is about to display its drop-down menu. Typically this event is fired only by a top level parents such as NToolbar and NContextMenu.")]
		public event CommandEventHandler CommandPopup
		{
			add{ Events.AddHandler(s_CommandPopupEvent, value); }
			remove{ Events.RemoveHandler(s_CommandPopupEvent, value); }
		}
		#endregion
		#endregion

		#region Protected Methods

		#region Measuring and drawing members

		/// <summary>
		/// Measures all commands in the command bar.
		/// </summary>
		protected internal virtual void MeasureCommands()
		{
			// The Graphics object is created here and disposed on both paths, including when
			// measuring throws.
			Graphics g = null;
			if (m_bDisposing)
				return;

			try
			{
				// what is the command bar's graphics
				g = CreateGraphics();

				m_iMaxCommandWidth = 0;
				m_iMaxCommandHeight = 0;

				if (m_Renderer != null)
					m_Renderer.m_StringFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical;

				// measure regular commands
				NCommand comm;
				int count = m_Commands.Count;
				// One event-args object is reused for every command, so each measurer must set the
				// size fields on it.
				MeasureCommandEventArgs e = new MeasureCommandEventArgs(null, 
					g);
				for (int i = 0; i < count; i++)
				{
					comm = m_Commands[i];
					e.m_Command = comm;
					// perform measure
					if ((comm.m_Meaning & CommandMeaning.Default) == 0)
						comm.OnMeasure(e);
					else if (m_bSited)
						MeasureCommand(e);
					else if (comm.m_bCustomMeasure)
						comm.OnMeasure(e);
					else
						MeasureCommand(e);

					// Only the size of the command rect is replaced; its location is left to the
					// layouter.
					comm.m_State.m_CommandRect.Size = e.m_Size;
					comm.m_State.m_TextSize = e.m_TextSize;
					comm.m_State.m_PopupSize = e.m_PopupRect;

					// update
					m_iMaxCommandWidth = Math.Max(m_iMaxCommandWidth, comm.m_State.m_CommandRect.Width);
					m_iMaxCommandHeight = Math.Max(m_iMaxCommandHeight, comm.m_State.m_CommandRect.Height);

				}	
	
				// Control hosts are adjusted after every command is measured, because they clamp
				// against these maxima and the tile size.
				UpdateControlHosts();

				g.Dispose();

			}
			catch
			{
				if (g != null)
					g.Dispose();
			}
		}
		/// <summary>
		/// Default measurment procedure, invoked when the given command object doesn't
		/// handle the OnMeasure method and when the host control is not in design mode.
		/// </summary>
		/// <param name="args">The event arguments which contains the size for the command</param>
		protected internal virtual void MeasureCommand(MeasureCommandEventArgs args)
		{
		}
		/// <summary>	
		/// Updates the host controls, as far as size goes. This method is called on 
		/// MeasureCommands.
		/// </summary>
		protected virtual void UpdateControlHosts()
		{
			// quit if not needed
            ArrayList hosts = m_Commands.GetCommands(CommandMeaning.ControlHost, true);
			if (hosts.Count == 0)
				return;

			int count = hosts.Count;
			NControlHostCommand command;
			for (int i = 0; i < count; i++)
			{
				// get the command
				command = hosts[i] as NControlHostCommand;
				// validate whether it's in the toolbar
				if (command.m_Properties.m_bVisible && command.m_Control != null)
				{
					// handle design mode
                    if (DesignMode && command.m_ExceedBoundsLogic == ExceedBoundsLogic.Hide)
					{
                        command.m_Control.Width = command.m_iControlWidth;
                        command.m_Control.Height = command.m_iControlHeight;
                    }
					else
					{
						// With no exceed logic the control always keeps its full size and stays
						// shown, whatever the layout.
						if (command.m_ExceedBoundsLogic == ExceedBoundsLogic.None)
						{
							command.m_Control.Width = command.m_iControlWidth;
							command.m_Control.Height = command.m_iControlHeight;
							command.SetVisibility(command.m_Properties.m_bVisible);
							command.m_State.m_bControlVisible = true;

							
                            command.m_bVerticalLayout = false;
                            continue;
						}

						switch (m_CommandLayout)
						{
							case CommandLayout.VerticalSingleColumn:
							case CommandLayout.VerticalWrapping:
                                switch (command.m_ExceedBoundsLogic)
								{
									case ExceedBoundsLogic.Hide:
										// hide it
										command.SetVisibility(false);
										command.m_State.m_bControlVisible = false;
										command.m_State.m_bFitsInParent = false;
										break;
									case ExceedBoundsLogic.Resize:
                                        // resize it
                                        command.m_State.m_CommandRect.Width = Math.Min(m_TileSize.Width - 5, command.m_State.m_CommandRect.Width);
										command.m_State.m_CommandRect.Height = command.m_iControlHeight;
										m_iMaxCommandWidth = Math.Max(m_iMaxCommandWidth, command.m_State.m_CommandRect.Width);
										command.m_Control.Size = command.m_State.m_CommandRect.Size;
										break;
								}

                                command.m_bVerticalLayout = true;

								break;
							case CommandLayout.HorizontalSingleRow:
							case CommandLayout.HorizontalWrapping:
							case CommandLayout.VerticalMaxWidth:
                                switch (command.m_ExceedBoundsLogic)
								{
									case ExceedBoundsLogic.Hide:
                                        command.SetVisibility(command.m_Properties.m_bVisible);
										command.m_State.m_bControlVisible = true;
										break;
									case ExceedBoundsLogic.Resize:
                                        command.m_State.m_CommandRect.Width = command.m_iControlWidth;
										// In horizontal layouts the height is capped instead; the
										// default tile gives at most 35 pixels.
										command.m_State.m_CommandRect.Height = Math.Min(m_TileSize.Height - 5, command.m_State.m_CommandRect.Height);
										m_iMaxCommandHeight = Math.Max(m_iMaxCommandHeight, command.m_State.m_CommandRect.Height);
										command.m_Control.Size = command.m_State.m_CommandRect.Size;
										break;
								}

                                command.m_bVerticalLayout = false;

								break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Default draw procedure, invoked when the given command doesn't handle
		/// the OnPaint method. Can be overriden to provide a custom appearance.
		/// </summary>
		/// <param name="comm">The command to draw.</param>
		/// <param name="g">The GDI+ graphics object used to draw the command.</param>
		protected virtual void DrawCommand(NCommand comm, Graphics g)
		{
			// This assumes a renderer exists; a parent without one cannot paint default commands.
			m_Renderer.DrawCommand(comm, g);
		}
		/// <summary>
		///	Sets a given state for a command and calls all necessary methods.
		/// </summary>
		/// <param name="comm">The command to apply the state to.</param>
		/// <param name="state">The new state.</param>
		protected internal virtual void SetCommandState(NCommand comm, CommandState state)
		{
			// Setting the current state again does nothing, including skipping the invalidation
			// below.
			if (comm.m_State.m_State == state)
				return;

			switch(state)
			{
				case CommandState.Hovered:
					// process activation
                    if (comm.m_Properties.m_bEnabled == false)
						return;

					// The interval is reset on every hover because other code may change the
					// shared timer interval.
					m_Timer.Interval = NUIManager.m_MenuOptions.m_nDropDownDelay;

					SetHovered(comm);

					if (comm is NControlHostCommand)
						((NControlHostCommand)comm).OnSelect();
					break;
				case CommandState.Pushed:
					SetPushed(comm);
					break;
				case CommandState.Default:

					// The previous state must be read before SetDefault overwrites it, so Deselect
					// fires only when leaving Hovered.
					bool was_hovered = comm.m_State.m_State == CommandState.Hovered;

					SetDefault(comm);

					// fire deselect
					if (was_hovered)
						comm.OnDeselect();
					break;
				case CommandState.DroppedDown:
					SetDropped(comm);
					break;
			}

			// validate control host
			bool include_host = false;
			// A control host repaints its hosted child control only when it asks to through its
			// invalidate-host flag.
			if (comm.m_Meaning == CommandMeaning.ControlHost)
				include_host = ((NControlHostCommand)comm).m_bInvalidateHost;

			// invalidate it
			Invalidate(comm.m_State.m_CommandRect, include_host);
		}
		#endregion

		/// <summary>
		/// Override to resize the control according to the size of the command.
		/// </summary>
		protected internal virtual void SetSize()
		{
		}
		/// <summary>
		/// Sets the layout of the control. If update is set to true the control is update with
		/// the current layout before method return.
		/// </summary>
		/// <param name="layout">The new layout.</param>
		/// <param name="update">A value indicating whether to update the control before method returns.</param>
		protected internal virtual void SetLayout(CommandLayout layout, bool update)
		{
			// Setting the layout without update leaves the stale arrangement in place until the
			// next UpdateCommands.
			m_CommandLayout = layout;

			if (update)
				UpdateCommands(true, true);
		}
		#region Initialization

		/// <summary>
		/// Initializes default control values.
		/// </summary>
		protected virtual void InitDefault()
		{
			// pre initialize
			PreInit();

			// default for backcolor
            m_BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.ControlSpecific;

			// borders
			m_bHasBorder = false;

			// can reset
			m_bAllowReset = true;

			// default command size
			m_CommandSize = new Size(20, 20);
			// default large image size
			m_LargeImageSize = new Size(24, 24);
			// default image size
			m_ImageSize = new Size(16, 16);
			// default UIManager tile size
			m_TileSize = new Size(40, 40);

			m_bImmediateSizeUpdate = false;

			// default command style
			m_DefaultCommandStyle = CommandStyle.Image;

			// default build level
			m_iDefaultRangeID = -1;

			// create the commands
			m_Commands = CreateCommandsCore();
			// A derived class can return null here; then this parent owns no collection and the
			// handlers are not attached.
			if (m_Commands != null)
			{
				// Only a collection created here is marked as owned, so PerformDispose disposes
				// only that one.
				m_bOwnsCommands = true;
				m_Commands.AfterInsert += new EventHandler(OnAfterInsertCommand);
				m_Commands.AfterRemove += new EventHandler(OnAfterRemoveCommand);
			}

			// properties
			m_iArrowWidth = 13;
			m_iBorderSize = 10;
			// Taken from the system metric at construction time; later system setting changes are
			// not picked up.
			m_iCaptionHeight = SystemInformation.ToolWindowCaptionHeight;

			// tooltips
			m_bShowTooltips = true;

			// gripper
			m_bShowGripper = true;

			// caption
			m_bShowCaption = false;

			// selfcapture
			m_bSelfCapture = false;

			// popup delay
			m_bAutoDropDownDelay = true;


			// default layout
			m_CommandLayout = CommandLayout.HorizontalSingleRow;

			// create the renderer
			m_Renderer = CreateRendererCore();
			// create the mouse controller
			CreateMouseToolCore();

			CreateDragDropTool();
			CreateDropTargetTool ();
			CreateKeyboardTool ();
			CreateLayout ();
		}
		/// <summary>
		/// Sets private flags, indicating the control's initialization state, early in the control's life time.
		/// </summary>
		protected virtual void PreInit()
		{
			m_bPreInitialized = true;
		}
		/// <summary>
		/// Returns the minimum size required by the command parent according to its layout and size.
		/// </summary>
		/// <returns>The minimum size required by the command parent</returns>
		protected internal virtual Size GetMinSize()
		{
			// The command size acts as the minimum control size, so SetBoundsCore never shrinks
			// the control below one command.
			return m_CommandSize;
		}
		/// <summary>
		/// Override to handle the load situation.
		/// </summary>
		protected virtual void OnLoad()
		{
			UpdateCommands(true, true);
		}
		/// <summary>
		/// When inherited determines what type of commands are supported
		/// by this command object.
		/// </summary>
		/// <param name="meaning">The meaning of the command type in question.</param>
		/// <returns>True if the command type specified in the meaning param
		/// is supported, false otherwise.</returns>
		protected virtual bool GetCommandSupported(CommandMeaning meaning)
		{
			return true;
		}
		/// <summary>
		/// Performs the actual disposal, called from the Dispose method.
		/// </summary>
		protected virtual void PerformDispose()
		{			
			// The flag is set first so that handlers triggered by removing child controls and
			// disposing commands see disposal in progress and skip layout.
			m_bDisposing = true;
			
			int i = Controls.Count - 1;

			// Child controls are removed backwards because RemoveAt shifts the indexes of later
			// controls.
			for (int j = i ; j >= 0 ; j--)
			{
    			Controls.RemoveAt(j);		
			}
			

			// A submenu's collection is its command's; closing the menu takes it away first.
			if (m_bOwnsCommands && m_Commands != null)
				m_Commands.Dispose();
			if (m_Renderer != null)
				m_Renderer.Dispose();
			if (m_Timer != null)
				m_Timer.Dispose();
			if (m_KeyboardTool != null)
				m_KeyboardTool.Dispose();
		}
		/// <summary>
		/// Creates the renderer object used by this command parent.
		/// </summary>
		/// <returns>The renderer object used to render this command parent.</returns>
		protected virtual NCommandRenderer CreateRendererCore()
		{
            return new NCommandRenderer(this);
		}
		/// <summary>
		/// Creates the tool object used by this command parent.
		/// </summary>
		protected virtual void CreateMouseToolCore()
		{
			m_MouseTool = new CommandParentBehavior(this);
		}

		/// <summary>
		/// Creates the commands object used by this parent.
		/// </summary>
		/// <returns></returns>
		protected virtual NCommandCollection CreateCommandsCore()
		{
			// Returns null if called before PreInit, which also means InitDefault will not wire
			// the collection events.
			if (!m_bPreInitialized)
				return null;

            return new NCommandCollection(this);
		}
		internal virtual void CreateDragDropTool()
		{
			// create drag and drop tool
			m_DragDropTool = new NDragDropTool(this);
		}
		internal virtual void CreateDropTargetTool ()
		{
			m_DropTargetTool = new NDragDropTool (this);
		}
		internal virtual void CreateKeyboardTool()
		{
			m_KeyboardTool = new NMenuKeyboardTool(this);
		}
		internal virtual void CreateLayout ()
		{
			m_Layout = new NQuickShowCommandContainer (this);
		}
		internal virtual void CreateScroller()
		{
		}
		internal virtual void CreateStateArray()
		{
		}
		internal virtual void SetLayoutProperties()
		{
		}
		internal virtual void SetCommandRenderProperties()
		{
		}
		internal virtual void InitCommandHosts()
		{
		}

		#endregion

		#region Command state setters

		/// <summary>
		/// Sets the hovered state of a command and invokes all necessary methods such as ClearHovered.
		/// </summary>
		/// <param name="comm">The command to set the state to.</param>
		protected virtual void SetHovered(NCommand comm)
		{
			// reset the hovered command
			NCommand hovered = m_Commands[CommandState.Hovered];
			// Only one command may be hovered at a time; a previously hovered different command is
			// cleared first.
			if (hovered != null && hovered != comm)
				ClearHovered(hovered);

			if (comm.m_Properties.m_bEnabled == false)
				return;

			// get the hook provider
            INHookProvider hook = null;
			if (this is INHookProvider)
                hook = (INHookProvider)this;

			// check whether the command parent is in active loop
            if (hook == null || hook.LoopEntered == false)
			{
				comm.m_State.m_State = CommandState.Hovered;
				comm.OnSelect();
			}
			else
			{
				// get the dropped command
				NCommand dropped = m_Commands[CommandState.DroppedDown];

				if (m_bAutoDropDownDelay)
				{
					// use delay
					m_Timer.Stop();
					m_Timer.Start();

					comm.m_State.m_State = CommandState.Hovered;
					comm.OnSelect();
				}
				else
				{
					// check whether to drop the command
					Point pt = PointToClient(MousePosition);
					// Without a delay, moving onto a drop-capable command while a menu is open
					// switches the open menu straight away.
					if (comm.CanDropDown(pt, false))
						SetCommandState(comm, CommandState.DroppedDown);
					else
					{
						// clear the dropped
						if (dropped != comm)
							ClearDropped(dropped);

						comm.m_State.m_State = CommandState.Hovered;
						comm.OnSelect();
					}
				}
			}
		}
		/// <summary>
		/// Sets the pushed state of a command.
		/// </summary>
		/// <param name="comm">The command to set the state to.</param>
		protected virtual void SetPushed(NCommand comm)
		{
			// reset the dropped command
			NCommand dropped = m_Commands[CommandState.DroppedDown];
			// Pressing a command always closes any open drop-down first.
			if (dropped != null)
				ClearDropped(dropped);

			// set the command
			comm.m_State.m_bCaptured = true;
			comm.m_State.m_State = CommandState.Pushed;
		}
		/// <summary>
		/// Sets the dropped state of a command and invokes all necessary methods.
		/// </summary>
		/// <param name="comm">The command to set the state to.</param>
		protected virtual void SetDropped(NCommand comm)
		{
			// reset the dropped command
			NCommand dropped = m_Commands[CommandState.DroppedDown];

			// The previous dropped command is closed before this one opens, so at most one menu is
			// open per parent.
			if (dropped != null)
				ClearDropped(dropped);

			// set the command
			comm.m_State.m_State = CommandState.DroppedDown;

			// validate control host
			bool include_host = false;
			if (comm.m_Meaning == CommandMeaning.ControlHost)
				include_host = ((NControlHostCommand)comm).m_bInvalidateHost;

			// invalidate it
			Invalidate(comm.m_State.m_CommandRect, include_host);

			// popup
			comm.ShowMenu(dropped == null);
		}
		/// <summary>
		/// Sets the default state of a command.
		/// </summary>
		/// <param name="comm">The command to set the default state to.</param>
		protected virtual void SetDefault(NCommand comm)
		{
			// if it was dropped down clear dropped
			if (comm.m_State.m_State == CommandState.DroppedDown)
				ClearDropped(comm);
			else if (comm.m_State.m_State == CommandState.Hovered)
				ClearHovered(comm);

			comm.m_State.m_State = CommandState.Default;

			// validate control host
			bool include_host = false;
			if (comm.m_Meaning == CommandMeaning.ControlHost)
				include_host = ((NControlHostCommand)comm).m_bInvalidateHost;

			// invalidate it
			Invalidate(comm.m_State.m_CommandRect, include_host);
		}
		#endregion

		/// <summary>
		/// Called on apply palette to update bakground color for child controls
		/// </summary>
		protected virtual void UpdateChildControl(Control c)
		{
			NUIManager.ApplyPalette(c, m_Renderer.m_Palette, false);
		}
		/// <summary>
		/// Called after the control was reseted in order to perform additional initialization.
		/// </summary>
		protected virtual void UpdateAfterReset()
		{
		}
		/// <summary>
		/// Returns the arrows rectangle for a given command.
		/// </summary>
		/// <param name="comm">The NCommand to get the arrow from.</param>
		/// <returns>The arrow rectangle</returns>
		protected internal virtual Rectangle GetArrowRect(NCommand comm)
		{
			return Rectangle.Empty;
		}
		#region Variuous state actions

		/// <summary>
		/// Clears the hovered state from a given command.
		/// </summary>
		/// <param name="comm">The command in question.</param>
		protected internal virtual void ClearHovered(NCommand comm)
		{
			comm.m_State.m_State = CommandState.Default;

			// validate control host
			bool include_host = false;
			if (comm is NControlHostCommand)
			{
				((NControlHostCommand)comm).OnDeselect();
				include_host = ((NControlHostCommand)comm).m_bInvalidateHost;
			}

			// invalidate it
			Invalidate(comm.m_State.m_CommandRect, include_host);
		}
		/// <summary>
		/// Clears the dropped state from a given command.
		/// </summary>
		/// <param name="comm">The command in question.</param>
		protected internal virtual void ClearDropped(NCommand comm)
		{
			// A null argument means the currently dropped command.
			if (comm == null)
				comm = m_Commands[CommandState.DroppedDown];

			// quit if dropped is null
			if (comm == null)
				return;

			// check for menu
			if (comm.m_Menu == null)
				return;

			comm.m_State.m_State = CommandState.Default;
			comm.CloseMenu();
			// The mouse tool's dropped flag is cleared together with the menu so the next click
			// does not assume a menu is open.
			m_MouseTool.m_bDroppedDown = false;

			Invalidate(comm.m_State.m_CommandRect, true);
		}
		#endregion
		#region EventFirers

		/// <summary>
		/// Override to fire custom event handlers.
		/// </summary>
		protected internal virtual void OnCommandClick(CommandEventArgs args)
		{
			CommandEventHandler del = (CommandEventHandler)Events[s_CommandClickEvent];
			if (del != null)
				del(this, args);
		}
		/// <summary>
		/// Override to fire custom event handlers.
		/// </summary>
		protected internal virtual void OnCommandPopup(CommandEventArgs args)
		{
			CommandEventHandler del = (CommandEventHandler)Events[s_CommandPopupEvent];
			if (del != null)
				del(this, args);
		}
		#endregion

		#region Event Overrides

		/// <summary>
		/// Releases the unmanaged resources used by the Control and its child controls and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
				PerformDispose();

			base.Dispose(disposing);
		}
		/// <summary>
		/// Checks for the minimum size, then calls the base class.
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// Every bounds change, including designer and docking resizes, is clamped to at least
			// the minimum size; for example, a requested 10x10 with the default 20x20 command size
			// becomes 20x20.
			Size opt = GetMinSize();
			width = Math.Max(width, opt.Width);
			height = Math.Max(height, opt.Height);

			base.SetBoundsCore(x, y, width, height, specified);
		}
		/// <summary>
		/// Overriden to paint all initial commands and whatever is required by handlers.
		/// </summary>
		/// <param name="e">The PaintEventArgs object</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			// paint commands
			Rectangle rect, client = e.ClipRectangle;
			Graphics g = e.Graphics;

			// border
			if (m_bHasBorder)
				m_Renderer.DrawParentBorder(g);

			NCommand comm;
			int count = m_Commands.Count;
			NCommandUIState state = NCommandUIState.Empty;
			for (int i = 0 ; i < count ; i++)
			{
				comm = m_Commands[i];
				if (comm.m_State.Visible)
				{
					// validate
					rect = comm.m_State.m_CommandRect;
					// The hit test uses a rect grown by 1 pixel, or by 5 pixels when highlighted,
					// matching what the drawing may paint outside the command rect.
					rect.Inflate(1, 1);
					if (comm.m_Properties.m_bHighlighted)
						rect.Inflate(4, 4);

					// Commands outside the clip rectangle are skipped, which keeps small hover
					// repaints cheap.
					if (rect.IntersectsWith(client))
					{
						// The dispatch mirrors MeasureCommands, so a command is always painted by
						// the same party that measured it.
						if ((comm.m_Meaning & CommandMeaning.Default) == 0)
							comm.OnPaint(g);
						else if (m_bSited)
							DrawCommand(comm, g);
						else if (comm.m_bCustomPaint)
							comm.OnPaint(g);
						else
							DrawCommand(comm, g);
					}
				}
			}

			// paint gripper
			rect = m_Renderer.GetGripperRect();
			// The gripper rect is computed even when the gripper is hidden; only drawing depends
			// on the flag.
			if (rect.IntersectsWith(client) && m_bShowGripper)
				m_Renderer.DrawGripper(g, rect);

			if (NCommandBarsManager.s_bCustomizing == false)
				return;

			// The drag mark is drawn only in customize mode and on top of everything painted
			// before it.
			if (client.IntersectsWith(m_DragDropTool.m_DragMarkBounds))
				m_Renderer.DrawDragMark(g, m_DragDropTool.m_DragMarkBounds);
		}
		/// <summary>
		/// Paints the background
		/// </summary>
		/// <param name="e">The PaintEventArgs object</param>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			// With the ControlSpecific type the renderer paints the whole background and the base
			// class is bypassed.
			if (m_BackgroundType == BackgroundType.ControlSpecific)
				m_Renderer.DrawParentBackground(g);
			else
				base.OnPaintBackground(e);

			// The caption is drawn during the background pass, so commands painted later can
			// overlap it.
			if (m_bShowCaption)
				m_Renderer.DrawCaption(g);
		}
		/// <summary>
		/// Overriden to handle initial command setting for child controls.
		/// </summary>
		/// <param name="e">the ControlEventArgs object, containing the added control.</param>
		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);

			// update control host
			UpdateChildControl(e.Control);
		}
		/// <summary>
		/// Overriden to handle initial mouse movements.
		/// </summary>
		/// <param name="e">The MouseEventArgs object</param>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			// When the mouse tool declines, for example in design mode, only the base handling and
			// its events run.
			if (!m_MouseTool.CanProcessMouse())
			{
                base.OnMouseMove(e);
				return;
			}

			// handle design mode - move the control around
            m_MouseTool.OnMouseMove(e);
            base.OnMouseMove(e);
		}
		/// <summary>
		/// Overriden to handle initial clicking.
		/// </summary>
		/// <param name="e">The MouseEventArgs object</param>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			// handle design mode - select the control
            if (e.Button != System.Windows.Forms.MouseButtons.Left)
            {
                base.OnMouseUp(e);
                return;
            }

			// A design-time mouse-up is handled entirely by the mouse tool and never clicks a
			// command.
			if (m_MouseTool.ProcessDesignMouseUp())
			{
                base.OnMouseUp(e);
				return;
			}

			// get the clicked command
			NCommand comm = m_MouseTool.OnMouseUp (e);
			// The click is performed only when the mouse tool reports the button was released over
			// the same command that was pressed.
			if (comm != null)
				comm.PerformClick();

            base.OnMouseUp(e);				
		}
		/// <summary>
		/// Overriden to clear the selection history.
		/// </summary>
		/// <param name="e">The EventArgs object</param>
		protected override void OnMouseLeave(EventArgs e)
		{
			m_MouseTool.m_TooltipCommand = null;
			// The tooltip is removed before the design-mode check, so it disappears in every mode.
			s_Tooltip.RemoveTooltip();
			
			// handle design mode
			if (!m_MouseTool.CanProcessMouse())
			{
                base.OnMouseLeave(e);
				return;
			}
		
			// A self-capturing parent keeps the hover highlight on leave unless a menu is open.
			if (m_bSelfCapture)
			{
				NCommand comm = m_Commands[CommandState.DroppedDown];
				// quit if no popup
				if (comm == null)
				{
                    base.OnMouseLeave(e);
					return;
				}
			}
			NCommand comm1 = m_Commands[CommandState.Hovered];
			if (comm1 != null)
				ClearHovered(comm1);

            base.OnMouseLeave(e);
		}
		/// <summary>
		/// Overriden to set the suspend overrides.
		/// </summary>
		public override System.ComponentModel.ISite Site
		{
			get{ return base.Site; }
			set
			{
				base.Site = value;
                // Being sited switches measuring and painting of default commands to the parent's
                // own routines, ignoring each command's custom flags.
                m_bSited = value != null;
			}
		}
		/// <summary>
		/// Overriden to resize the command parent when the font changes
		/// </summary>
		/// <param name="e">The EventArgs object</param>
		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged (e);
			// Font changes before the first show are ignored, because OnLoad measures everything
			// anyway.
			if (m_bLoaded)
				UpdateCommands(true, true);
		}
		#region Drag and Drop

		/// <summary>
		/// Overriden to handle custome drag'n'drop operations.
		/// </summary>
		/// <param name="data"></param>
		/// <param name="allowedEffects"></param>
		/// <returns></returns>
		public new DragDropEffects DoDragDrop(object data, DragDropEffects allowedEffects)
		{
			// do the drag and drop
			DragDropEffects ret = base.DoDragDrop(data, allowedEffects);

			// process the data
			bool user_escaped = s_bDragCanceled;
			DragDropEffects drop = s_LastDropEffect;
	
			// The statics are reset before any early return so the next drag starts clean.
			s_LastDropEffect = DragDropEffects.None;
			s_bDragCanceled = false;
			// A drag that ended with no drop effect and was not cancelled by Escape counts as
			// dropped outside every parent; only then is the dragged command removed.
			if (drop != DragDropEffects.None || user_escaped)
				return ret;

			if (!(data is NCommand))
				return ret;

			if (m_DragDropTool != null)
				m_DragDropTool.DeleteDraggedCommand();

			return ret;
		}
		/// <summary>
		/// Invoked when a drag of a NCommand object enters the client area.
		/// </summary>
		/// <param name="e">The DragEventArgs object</param>
		protected override void OnDragEnter(DragEventArgs e)
		{
			// Entering any parent clears the recorded effect, so a later drop elsewhere decides
			// it.
			s_LastDropEffect = DragDropEffects.None;
			m_DragDropTool.OnDragEnter(e);
			base.OnDragEnter(e);
		}
		/// <summary>
		/// Invoked when a drag of a NCommand object goes over the client area.
		/// </summary>
		/// <param name="e">The DragEventArgs object</param>
		protected override void OnDragOver(DragEventArgs e)
		{
			m_DragDropTool.OnDragOver(e);
			base.OnDragOver(e);
		}			
		/// <summary>
		/// Invoked when a NCommand object is dropped on the client area.
		/// </summary>
		/// <param name="e">The DragEventArgs object</param>
		protected override void OnDragDrop(DragEventArgs e)
		{
			// The effect is recorded before the tool processes the drop, so DoDragDrop sees it
			// after the modal drag returns.
			s_LastDropEffect = e.Effect;
			m_DragDropTool.OnDragDrop(e);
			Cursor.Current = Cursors.Default;
			base.OnDragDrop (e);
		}
		/// <summary>
		/// Invoked to handle the Escape escape key.
		/// </summary>
		/// <param name="e">The QueryContinueDragEventArgs object</param>
		protected override void OnQueryContinueDrag(QueryContinueDragEventArgs e)
		{
			// Only a real cancel sets the flag; it is cleared in DoDragDrop.
			if (e.Action == DragAction.Cancel)
				s_bDragCanceled = true;

			base.OnQueryContinueDrag(e);
		}
		/// <summary>
		/// Invoked when the drag has left the client area.
		/// </summary>
		/// <param name="e">The EventArgs object</param>
		protected override void OnDragLeave(EventArgs e)
		{
			base.OnDragLeave (e);
			m_DragDropTool.OnDragLeave();
		}
		#endregion

		/// <summary>
		/// Loads the control when its window is shown.
		/// </summary>
		/// <param name="m"></param>
		protected override void WndProc (ref Message m)
		{
			if (m_bDisposing)
			{
				base.WndProc (ref m);
				return;
			}

			switch(m.Msg)
			{
				case WindowMessages.WM_SHOWWINDOW:
                    // Only WM_SHOWWINDOW with wParam 1, the window being shown, triggers loading;
                    // hiding does not reload.
                    if (m.WParam.ToInt32() == 1)
					{
						OnLoad();
						// The loaded flag is set after OnLoad, so font changes raised during
						// OnLoad do not measure a second time.
						m_bLoaded = true;
					}

					base.WndProc (ref m);
					return;
			}

			base.WndProc (ref m);
		}
		#endregion

		#region Public Renderer, Palette Properties
	
		/// <summary>
		/// Applies a palette to this and all child controls.
		/// </summary>
		/// <param name="palette">The palette to apply. If palette is null the control
		/// will refresh with its current palette</param>
		public virtual void ApplyPalette (NPalette palette)
		{
			if (palette != null)
				Palette.Copy (palette);

            NUIManager.UpdateChildControls (this, Palette);

			// Transparent backgrounds need BackColor reset after the palette update, which may
			// change it.
			if (m_BackgroundType == Nevron.UI.WinForm.Controls.BackgroundType.Transparent)
				BackColor = Color.Transparent;

			Invalidate (true);
		}
		/// <summary>
		/// Specifies which NPalette feature will be affected by custom palette changes.
		/// </summary>
		[DefaultValue(PaletteInheritance.All )]
		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		public virtual PaletteInheritance PaletteInheritance 
		{ 
			get { return Palette.m_PaletteInheritance; }
			set { Palette.m_PaletteInheritance = value;}
		}

		
		/// <summary>
		/// Gets or sets the NCommandRenderer object used to render this parent.
		/// </summary>
		[Description("Gets or sets the renderer for this command parent.")]
		[Browsable(false)]
		[DefaultValue(null)]
		public NUIRenderer Renderer 
		{
			get{ return m_Renderer; }
			set
			{  		
				// Only NCommandRenderer is accepted, because painting and measuring use its extra
				// members.
				if (!(value is NCommandRenderer))
					throw new ArgumentException("The associated renderer must be a NCommandRenderer!");

				// copy the matching fields
				value.m_Palette.Copy(m_Renderer.m_Palette);
                value.m_Palette.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;

				m_Renderer = value as NCommandRenderer;
				// The renderer is pointed back at this parent in case it was created for another
				// one.
				m_Renderer.m_Parent = this;

				// invalidate
				Invalidate(true);
			}			
		}
        /// <summary>
        /// Gets or sets the palette used to render the control
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets or sets the NPalette used to render the control.")]
		[Category("Nevron.PaletteProvider")]
		public virtual NPalette Palette 
		{
			get
			{
				if (m_Renderer != null)
					return m_Renderer.m_Palette;
				return null;
			}
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

                // The assigned palette takes over the current inheritance mode before replacing
                // the renderer's palette.
                value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
                m_Renderer.Palette = value;

                Invalidate(true);
			}
		}

        [NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
			return m_Renderer.m_Palette.ShouldSerialize();
		}
		#endregion

        #region PRIVATE & INTERNAL

        #region Fields
        /// <summary>
        /// The layout for the commands
        /// </summary>
		internal CommandLayout m_CommandLayout;
        /// <summary>
        /// The image list for the commands
        /// </summary>
		[NonSerialized]
		internal System.Windows.Forms.ImageList m_ImageList;
        /// <summary>
        /// The renderer object
        /// </summary>
        [NonSerialized]
        internal NCommandRenderer m_Renderer;
        /// <summary>
        /// The child commands
        /// </summary>
        [NonSerialized]
        internal NCommandCollection m_Commands;
        /// <summary>
        /// The command bars manager
        /// </summary>
        [NonSerialized]
        internal NCommandBarsManager m_Manager;
        /// <summary>
        /// Specifies how the background of the control is rendered
        /// </summary>
        internal BackgroundType m_BackgroundType;
        /// <summary>
        /// Specifies size of the commands
        /// </summary>
		internal Size m_CommandSize;
        /// <summary>
        /// Specifies the size of the large images
        /// </summary>
		internal Size m_LargeImageSize;
        /// <summary>
        /// Specifies the size of the images
        /// </summary>
		internal Size m_ImageSize;
        /// <summary>
        /// The size of the arrow splitter tile
        /// </summary>
        internal Size m_TileSize;
		/// <summary>
		/// The width of the arrows
		/// </summary>
		internal int m_iArrowWidth;
		/// <summary>
		/// The size if the uniform client border
		/// </summary>
		internal int m_iBorderSize;
		/// <summary>
		/// The height of the caption
		/// </summary>
		internal int m_iCaptionHeight;
		/// <summary>
		/// The maximum width of the measured commands
		/// </summary>
		internal int m_iMaxCommandWidth;
		/// <summary>
		/// The maximum height of the measured commands
		/// </summary>
		internal int m_iMaxCommandHeight;
		/// <summary>
		/// A value indicating whether the command parent can be reset
		/// </summary>
		internal bool m_bAllowReset;
		/// <summary>
		/// A value indicating whether the commands to use tooltips
		/// </summary>
		internal bool m_bShowTooltips;
		/// <summary>
		/// A value indicating wheteher to use gripper
		/// </summary>
		internal bool m_bShowGripper;
		/// <summary>
		/// A value indicating whether to display control border
		/// </summary>
        internal bool m_bHasBorder;
		/// <summary>
		/// A value indicating whether to display caption
		/// </summary>
		internal bool m_bShowCaption;
		/// <summary>
		/// The current build range to use.
		/// </summary>
		internal int m_iDefaultRangeID;
		/// <summary>
		/// A value indicating whether the parent captures its own mouse messages when a command is hovered.
		/// </summary>
		internal bool m_bSelfCapture;
		/// <summary>
		/// Dirty
		/// </summary>
        [NonSerialized]
        internal int m_iDirty;
		/// <summary>
		/// A value indicating whether the control is sited
		/// </summary>
        [NonSerialized]
        internal bool m_bSited;
		/// <summary>
		/// A value indicating whether to imediatley update the size of the control when a command is added to the parent.
		/// Applicapble only to list layouts.
		/// </summary>
		internal bool m_bImmediateSizeUpdate;
		/// <summary>
		/// The command layouter
		/// </summary>
		[NonSerialized]
		internal NQuickShowCommandContainer m_Layout;
		/// <summary>
		/// The command style to be assigned to command with a style of CommandStyle.Default
		/// </summary>
		internal CommandStyle m_DefaultCommandStyle;
		/// <summary>
		/// The tool object used by this parent
		/// </summary>
		[NonSerialized]
		internal CommandParentBehavior m_MouseTool;
		/// <summary>
		/// The drag and drop tool.
		/// </summary>
		[NonSerialized]
		internal NDragDropTool m_DragDropTool;
		/// <summary>
		/// The IDropTarget tool
		/// </summary>
		[NonSerialized]
		internal NDragDropTool m_DropTargetTool;
		/// <summary>
		/// The keyboard tool
		/// </summary>
		[NonSerialized]
		internal NKeyboardTool m_KeyboardTool;
		/// <summary>
		/// The timer used to auto drop popup.
		/// </summary>
		[NonSerialized]
		internal Timer m_Timer;
		/// <summary>
		/// The customize command, removed when the parent is reset.
		/// </summary>
		[NonSerialized]
		internal NMenuBarPendant m_CustomizeCommand;
		/// <summary>
		/// A value indicating whether the control has been shown.
		/// </summary>
		internal bool m_bLoaded;
		/// <summary>
		/// A value indicating whether the control has been pre-initialized.
		/// </summary>
		internal bool m_bPreInitialized;
        /// <summary>
        /// The collection and layout suspension indicator.
        /// </summary>
        internal int m_iSuspendCount;
		/// <summary>
		/// A value indicating whether to provide delay before automatically dropping down a command after 
		/// hovering a command in the command parent.
		/// </summary>
		internal bool m_bAutoDropDownDelay;
		/// <summary>
		/// A value indicating whether the user canceled the last drag'n'drop operation.
		/// </summary>
		internal static bool s_bDragCanceled;
		/// <summary>
		/// Holds the effects of the last drop.
		/// </summary>
		internal static DragDropEffects s_LastDropEffect;
		/// <summary>
		/// A value indicating whether the command parent is being disposed.
		/// </summary>
		internal bool m_bDisposing;
		/// <summary>
		/// A value indicating whether to dispose the child commands on disposal of the command parent.
		/// </summary>
		internal bool m_bOwnsCommands;
		#endregion

        #region EventHandlers
        /// <summary>
        /// Overriden to update layout
        /// </summary>
        protected virtual void OnAfterInsertCommand(object sender, EventArgs e)
        {
            // Inserts during suspension, such as while Reset runs, skip validation and styling;
            // the caller handles them.
            if (m_bDisposing || m_iSuspendCount != 0)
                return;

            // get the command
            NCommand comm = sender as NCommand;

            // An unsupported command meaning is rejected right after insertion with a message box
            // and removed again.
            if (!GetCommandSupported(comm.m_Meaning))
            {
                MessageBox.Show("This command parent does not supports the \"" + comm.m_Meaning + "\" command type");
                m_Commands.Remove(comm);
                return;
            }

            // set the image list
            ApplyStyle(comm);
            // Each accepted insert triggers a full remeasure; bulk inserts should be wrapped in
            // Suspend.
            UpdateCommands(true, true);
        }
        /// <summary>
        /// Overriden to update layout
        /// </summary>
        protected virtual void OnAfterRemoveCommand(object sender, EventArgs e)
        {
            if (m_bDisposing || m_iSuspendCount != 0)
                return;

            UpdateCommands(true, true);
        }
        /// <summary>
        /// Handles the timer Tick, drops down a command is needed
        /// </summary>
        protected virtual void OnTimer(object sender, EventArgs e)
        {
            if (m_bDisposing)
                return;

            NCommand comm = m_Commands[CommandState.Hovered];
            // The timer stops itself when nothing is hovered, so an idle parent does not keep
            // ticking.
            if (comm == null)
            {
                m_Timer.Stop();
                return;
            }
            // check whether to drop the command
            Point pt = PointToClient(MousePosition);

            // The pointer is tested at tick time, so moving off the drop area before the delay
            // ends cancels the drop-down.
            if (comm.CanDropDown(pt, false) == true)
                SetCommandState(comm, CommandState.DroppedDown);
            else
            {
                // clear the dropped
                NCommand dropped = m_Commands[CommandState.DroppedDown];
                if (dropped != null)
                    ClearDropped(dropped);

                m_Timer.Stop();
            }
        }
        #endregion

        internal System.Windows.Forms.Form GetForm()
		{	
            // With a manager the host control's form is returned directly, without climbing
            // owners.
            if (m_Manager != null && m_Manager.m_HostControl != null)
                return m_Manager.m_HostControl.FindForm();

            System.Windows.Forms.Form form = null;
			form = FindForm();
			if (form == null)
				return null;
			// Without a manager the outermost owner form is returned, so owned tool windows
			// resolve to their main form.
			while (form.Owner != null)
				form = form.Owner;
			return form;
		}
		internal void ClearCapture()
		{
			NCommand capture = m_Commands.GetCapture();
			if (capture != null)
				capture.m_State.m_bCaptured = false;
		}
		internal void SimulateMouseLeave()
		{
			OnMouseLeave(EventArgs.Empty);
		}
		internal void ApplyDefaultStyle()
		{
			int count = m_Commands.Count;
			for (int i = 0; i < count; i++)
			{
				NCommand comm = m_Commands[i];
				// Only Normal commands still on the Default style are restyled; explicit styles
				// are left alone.
				if (comm.m_Meaning == CommandMeaning.Normal && comm.m_Properties.m_Style == CommandStyle.Default)
					ApplyStyle(comm);
			}
		}
        internal object GetServiceInternal(Type type)
        {
            // Services resolve through the top-level parent when there is one, so nested menus use
            // the same designer services.
            NCommandParent parent = TopLevelParent;
            if (parent != null)
                return parent.GetService(type);
            else
                return GetService(type);
        }
		/// <summary>
		/// Depth-first search of nested commands that returns the first match and ignores
		/// availability, visibility and enabled state.
		/// </summary>
		private NCommand FindShortcutCommand(KeyEventArgs e, NCommand parent)
		{
			NCommand child, found;
			int count = parent.m_Commands.Count;
			for (int i = 0; i < count; i++)
			{
				// get the child 
				child = parent.m_Commands[i];
				if (child.m_Properties.m_Shortcut.m_KeyCode == e.KeyCode && child.m_Properties.m_Shortcut.m_Modifiers == e.Modifiers)
				    return child;
				
				if (child.m_Commands.Count != 0)
				{
					found = FindShortcutCommand(e, child);
					if (found != null)
						return found;
				}
			}

			return null;
		}
		#region LICENSING PRIVATE & INTERNAL

		internal virtual bool IsDesignModeCore
		{
			get{ return DesignMode; }
		}

		/// <summary>Design mode of this control or of its top-level parent.</summary>
		internal bool IsDesigning
		{
			get
			{
				// Design mode counts if either this control or its top-level parent is in design
				// mode.
				if (DesignMode)
					return true;

				NCommandParent parent = TopLevelParent;
				if (parent == null)
					return false;

				return parent.IsDesignModeCore;
			}
		}

		internal static NTooltip s_Tooltip;
		private static object s_CommandClickEvent;
		private static object s_CommandPopupEvent;
		#endregion

		#endregion

		#region NON-OBVIOUS PROPERTIES

		#region COMMANDS
		/// <summary>
		/// Gets the collection of NCommand objects for the parent.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the collection of NCommand objects for the parent.")]
		[Category("Nevron.CommandParent")]
		public virtual NCommandCollection Commands
		{
			get{ return m_Commands; }
		}
		/// <summary>
		/// Determines whether to serialzie the command collection.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeCommands()
		{
			return Commands.Count > 0;
		}
		#endregion

		#region IMAGE LIST
		/// <summary>
        /// Gets or sets the image list to use.
		/// </summary>
		[DefaultValue(null)]
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets the ImageList for the command parent. Note that if a NCommand object already has an assigned ImageList value it will keep it, otherwise it will get the value from its parent.")]
		public ImageList ImageList
		{
			get{ return m_ImageList; }
			set
			{
                // Assigning the same list returns early and skips the remeasure.
                if (m_ImageList == value)
					return;

                m_ImageList = value;

				// apply the image list to all commands
				ArrayList all = GetCommands(false);
				foreach (NCommand comm in all)
				{
					// Commands flagged with their own image list keep it when the parent list
					// changes.
					if (comm.m_Properties.m_bHasOwnImageList == false)
						comm.SetImageList(value);
				}

				// update
				UpdateCommands(true, true);
			}
		}
		#endregion

		#region SIZES
		/// <summary>
		/// Gets or sets the image size for the command parent.
		/// </summary>
		[Description("Gets or sets the image size for the command parent.")]
		[Category("Nevron.CommandParent")]
		public virtual Size ImageSize
		{
			get{ return m_ImageSize; }
			set
			{
				m_ImageSize = value;
				UpdateCommands(true, true);
			}
		}
		/// <summary>
		/// Determines whether to serialize the image size.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeImageSize()
		{
			return m_ImageSize != new Size(16, 16);
		}
		/// <summary>
		/// Gets the optimal size for the command parent based upon its commands.
		/// </summary>
		[Browsable(false)]
		public virtual Size PrefferedSize
		{
			get
			{
				if (m_Layout == null)
					return Size;

				return m_Layout.GetPrefferedSize();
			}
		}
		/// <summary>
		/// The minimum size of any command in the command parent. Default
		/// value is Size(20, 20)
		/// </summary>
		[Description("Gets or sets the command size for the command parent.")]
		[Category("Nevron.CommandParent")]
		public Size CommandSize
		{
			get{ return m_CommandSize; }
			set
			{
				// Sizes below 4 pixels in either dimension are rejected with an ArgumentException.
				if (value.Width < 4 || value.Height < 4)
					throw new ArgumentException("Minimum command size is Size(4, 4)!");

				m_CommandSize = value;
				UpdateCommands(true, true);
			}
		}
		#region eof
		/// <summary>
		/// Determines whether to serialize the command size
		/// </summary>
		[NObfuscatorVisible(false)]
		protected virtual bool ShouldSerializeCommandSize()
		{
			return m_CommandSize != new Size(20, 20);
		}
		#endregion
		#endregion

		#region MISC
		/// <summary>
		/// Specifies whether the parent displays a tool tip for its commands
		/// </summary>
		[DefaultValue(true)]
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets a value whether the command parent will display a tooltip when the mouse hovers a command.")]
		public virtual bool ShowTooltips
		{
			get{ return m_bShowTooltips; }
			set{ m_bShowTooltips = value; }
		}
		#endregion
		#endregion

		#region SUSPEND LOGIC
		#region COLLECTION
		/// <summary>
		/// When collection is suspended the update layout and reset methods are not performed.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool Suspend
		{
			get { return m_iSuspendCount != 0; }
			set
			{
				// Suspend is a counter: true increments and false decrements, floored at zero, so
				// nested suspends need matching releases and extra releases do nothing.
				int count = value ? m_iSuspendCount + 1 : m_iSuspendCount - 1;
				count = Math.Max(0, count);

				m_iSuspendCount = count;
			}
		}
		#endregion
		#endregion

		#region RESET LOGIC


		/// <summary>
		/// Specifies the default range id to use for building the commands when the
		/// control is reseted.
		/// </summary>
		[DefaultValue(-1)]
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets the default command range id for the toolbar. When such a range is specified the \"Reset\" method will populate all the commands from that range.")]
		public int DefaultRangeID
		{
			get{ return m_iDefaultRangeID; }
			set{ m_iDefaultRangeID = value; }
		}
		/// <summary>
		/// Specifies the default styles of the commands that have style CommandStyle.Default.
		/// </summary>
		[DefaultValue(CommandStyle.Image)]
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets the default command style to be applied on commands with CommandStyle.Default")]
		public virtual CommandStyle DefaultCommandStyle
		{
			get{ return m_DefaultCommandStyle; }
			set
			{
				// Default cannot be the default style, because it would refer to itself; assigning
				// it is silently ignored.
				if (m_DefaultCommandStyle == value || value == CommandStyle.Default)
					return;
				else
				{
					m_DefaultCommandStyle = value;
					ApplyDefaultStyle();
					UpdateCommands(true, true);
				}
			}
		}
		/// <summary>
		/// Gets the very top level parent - above the context menus. Returns
		/// this if there are not context menus above.
		/// </summary>
		[Browsable(false)]
		public virtual NCommandParent TopLevelParent
		{
            get
            {
                // The base class has no parent above it; derived menus return their owner chain.
                return null;
            }
		}
        #region BASE CLASS OVERRIDES
        /// <summary>
        /// Hides the property from the designer.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public new Color BackColor
        {
            get { return base.BackColor; }
            set { base.BackColor = value; }
        }
        /// <summary>
        /// Determines whether to serialzie the BackColor.
        /// </summary>
        [NObfuscatorVisible(false)]
        private bool ShouldSerializeBackColor()
        {
            // Colors come from the palette, so BackColor and ForeColor are never written by the
            // designer.
            return false;
        }
        /// <summary>
        /// Hides the property from the designer.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public new Color ForeColor
        {
            get { return base.ForeColor; }
            set { base.ForeColor = value; }
        }
        /// <summary>
        /// Determines whether to serialzie the ForeColor.
        /// </summary>
        [NObfuscatorVisible(false)]
        private bool ShouldSerializeForeColor()
        {
            return false;
        }
        #endregion

		#endregion

		#region RESET CONSTRAINT & RESET POPUP

		/// <summary>
		/// Specifies whether the command parent will support the auto reset context menu.
		/// </summary>
		[DefaultValue(true)]
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets a value whether the command parent can be reset - that is restoring its default set of commands.")]
		public virtual bool AllowReset
		{
			get{ return m_bAllowReset; }
			set{ m_bAllowReset = value; }
		}
        #endregion

		#region RELEVANT TO LAYOUT

		/// <summary>
		/// Determines the type of layout that this command parent will use.
		/// </summary>
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets the current layout to be applied on commands.")]
		[DefaultValue(CommandLayout.HorizontalSingleRow)]
		public virtual CommandLayout CommandLayout
		{
			get{ return m_CommandLayout; }
			set
			{ 
				if (m_CommandLayout == value)
					return;

				SetLayout(value, true);
			}
		}
		#endregion

		#region POPUP PROPERTIES

		#region DELAY ENBALED PROPERTIES
		/// <summary>
		/// Specifies whether a command's popup menu will appear after
		/// a delay on mouse hover.
		/// </summary>
		[DefaultValue(true)]
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets a value whether there will be a delay when the parent has entered modal loop and a command which will bedropped down is hovered.")]
		public virtual bool AutoDropDownDelay
		{
			get{ return m_bAutoDropDownDelay; }
			set{ m_bAutoDropDownDelay = value; }
		}
		#endregion
		#endregion

		/// <summary>
		/// Gets or sets a value specifying how the control's background is rendered.
		/// </summary>
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets a value specifying how the control's background is rendered.")]
		public virtual BackgroundType BackgroundType
		{
			get{ return m_BackgroundType; }
			set
			{
				if (m_BackgroundType == value)
					return;

				m_BackgroundType = value;

				if (m_BackgroundType == Nevron.UI.WinForm.Controls.BackgroundType.Transparent)
					BackColor = Color.Transparent;
				else
					BackColor = m_Renderer.m_Palette.m_ColorTable.m_Control.Color;

				Invalidate(true);
			}
		}
		/// <summary>
		/// Determines when to serialize the background type
		/// </summary>
		/// <returns></returns>
		[NObfuscatorVisible(false)]
		protected virtual bool ShouldSerializeBackgroundType()
		{
			return m_BackgroundType != Nevron.UI.WinForm.Controls.BackgroundType.ControlSpecific;
		}


		#region MEASURING & DRAWING
		/// <summary>
		/// Gets or sets a value specifying whether the control has border.
		/// </summary>
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets a value specifying whether the control has border.")]
		public virtual bool HasBorder
		{
			get{ return m_bHasBorder; }
			set
			{
				if (m_bHasBorder == value)
					return;

				m_bHasBorder = value;
				Invalidate(true);
			}
		}
		/// <summary>
		/// Determines when to serialize the border flag
		/// </summary>
		/// <returns></returns>
		[NObfuscatorVisible(false)]
		protected virtual bool ShouldSerializeHasBorder()
		{
			return m_bHasBorder;
		}
		#endregion

        #endregion
    }
}
