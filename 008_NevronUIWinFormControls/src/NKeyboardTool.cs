namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;

	/// <summary>
	/// A base class for keyboard tools
	/// </summary>
	internal class NKeyboardTool : IDisposable
	{
        #region Protected Fields
        /// <summary>
        /// The owning command parent is set once in the constructor. All keyboard handling works on
        /// its command collection.
        /// </summary>
        [NonSerialized]
        internal NCommandParent
            m_Parent;

        internal bool
            m_Disposed;
        #endregion

        #region Constructor
        // initializes a new instance of the NKeyboardTool class
        internal NKeyboardTool(NCommandParent parent)
        {
            m_Parent = parent;
            // Handlers are stored by key in an EventHandlerList. It is disposed together with this
            // tool.
            m_Events = new EventHandlerList();
        }
        #endregion

        #region Destructor
        /// <summary>
        /// Releases the resources associated with this instance
        /// </summary>
        ~NKeyboardTool()
        {
            // The finalizer passes false, so the managed event list and PerformDispose are only
            // touched on an explicit Dispose.
            Dispose(false);
        }
        #endregion

        #region IDisposable implementation

        /// <summary>
        /// Releases the resources associated with this instance
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            // Take yourself off the Finalization queue 
            // to prevent finalization code for this object
            // from executing a second time.
            GC.SuppressFinalize(this);
        }

        protected void Dispose(bool disposing)
        {
            if (m_Disposed)
                return;

            // The flag is set before any cleanup, so a second Dispose call, or the finalizer
            // running after Dispose, does nothing.
            m_Disposed = true;

            if (disposing)
            {
                if (m_Events != null)
                    m_Events.Dispose();

                // perform any specific dispose procedures
                PerformDispose();
            }
        }

        /// <summary>
        /// Performs any specific dispose procedures
        /// </summary>
        protected virtual void PerformDispose()
        {
        }
        #endregion

        #region Event Handling
        internal event KeyEventHandler KeyDown
        {
            add { m_Events.AddHandler(KeyDownEventKey, value); }
            remove { m_Events.RemoveHandler(KeyDownEventKey, value); }
        }

        internal void OnKeyDown(Message m)
        {
            // The last key message is stored in a static field, so it is shared by all keyboard
            // tools.
            LastKeyMessage = m;

            // call the event handlers first
            KeyEventHandler eh = m_Events[KeyDownEventKey] as KeyEventHandler;
            if (eh != null)
            {
                // The key code from WParam is combined with the modifier keys held at the time of
                // handling, so handlers see combinations such as Ctrl+Down.
                KeyEventArgs args = new KeyEventArgs((Keys)((int)m.WParam | (int)Control.ModifierKeys));
                eh(this, args);
                // A handler that sets Handled stops all built-in navigation for this key,
                // including mnemonics.
                if (args.Handled)
                    return;
            }

            // handle wmkeydown  messages
            switch ((int)m.WParam)
            {
                case (int)Keys.Down:
                    this.ProcessDownKey();
                    break;
                case (int)Keys.Up:
                    this.ProcessUpKey();
                    break;
                case (int)Keys.Left:
                    this.ProcessLeftKey();
                    break;
                case (int)Keys.Right:
                    this.ProcessRightKey();
                    break;
                case (int)Keys.Enter:
                    this.ProcessEnterKey();
                    break;
                case (int)Keys.Escape:
                    this.ProcessEscapeKey();
                    break;
                default:
                    // Any key that is not a navigation key is treated as a possible mnemonic
                    // character. The key code itself is used as that character.
                    char ch = (char)m.WParam;
                    this.ProcessMnemonic(ch);
                    break;
            }
        }
        #endregion

        #region Internal Methods

        // goes to the specified command
        internal void SelectCommand(NCommand comm)
		{
			// Commands whose property flag is off are never selected. NCommandGroup turns this
			// flag off in its constructor.
			if (!comm.m_Properties.m_bSelectable)
				return;

			if (comm.m_Parent == null)
				return;

			// Only one command per parent may be hovered at a time, so the previous one is cleared
			// before the new one is marked.
			NCommand oldLastHovered = comm.m_Parent.m_Commands[CommandState.Hovered];
			if (oldLastHovered != null)
				comm.m_Parent.ClearHovered(oldLastHovered);

			comm.m_State.m_State = CommandState.Hovered;
			// Control host commands are told about the selection so their hosted control can react
			// to it.
			if (comm is NControlHostCommand)
				((NControlHostCommand)comm).OnSelect();

            // invalidate the command bounds
			comm.m_Parent.Invalidate(comm.m_State.m_Bounds, true);
		}

		#endregion

		#region Virtual Methods

		/// <summary>
		/// Called to emulate the enter key
		/// </summary>
		internal virtual void ProcessEnterKey()
		{
		}

		/// <summary>
		/// Called to emulate the down key
		/// </summary>
		internal virtual void ProcessDownKey()
		{
		}

		/// <summary>
		/// Called to emulate the up key
		/// </summary>
		internal virtual void ProcessUpKey()
		{
		}

		/// <summary>
		/// Called to emulate the left key
		/// </summary>
		internal virtual void ProcessLeftKey()
		{
		}

		/// <summary>
		/// Called to emulate the right key
		/// </summary>
		internal virtual void ProcessRightKey()
		{
		}

        /// <summary>
        /// Called to emulate the escape key
        /// </summary>
        internal virtual void ProcessEscapeKey()
        {
        }

		/// <summary>
		/// Perfoms the mnemonic for the specified character
		/// </summary>
		internal virtual void ProcessMnemonic(char ch)
		{
			// find the specified command, 
			// if found fire it
			NCommand comm = null;
			// The first command whose text contains a matching '&' mnemonic wins. Later duplicates
			// are never reached.
			int count = m_Parent.m_Commands.Count;
			bool hasMnemonic = false;

			for (int i = 0; i < count; i++)
			{
				comm = m_Parent.m_Commands[i];
                if (Control.IsMnemonic(ch, comm.m_Properties.m_sText))
				{
					hasMnemonic = true;
					break;
				}
			}

			if(!hasMnemonic)
				return;

			// drop down the child commands
			if (comm.m_Commands.Count > 0)
			{
				// A command with children is dropped down instead of clicked, and the menu loop
				// stays active.
				comm.m_Parent.SetCommandState(comm, CommandState.DroppedDown);
				return;
			}

			// The hook loop is ended before the click, so the click handler runs with menus
			// already closed.
			NCommandParent top = comm.TopLevelParent;
			if (top is INHookProvider)
				((INHookProvider)top).ExitLoop();

			comm.PerformClick();
		}
		#endregion

		#region Internal Static Fields

        // message for keyboarding
		internal static Message
			LastKeyMessage;

		#endregion

		#region Static Private Fields
		static object
			KeyDownEventKey;
		#endregion
		
		#region Static Constructor
		static NKeyboardTool()
		{
			// A single key object, shared by every instance, identifies the KeyDown handlers in
			// each instance's list.
			KeyDownEventKey = new object();
		}
		#endregion

		#region Private members
		[NonSerialized]
		internal EventHandlerList
			m_Events;
		#endregion
	}

    /// <summary>
    /// A base class for keyboard navigation tool
    /// </summary>
    internal class NToolbarKeyboardTool : NKeyboardTool
    {
        #region Constructor
        internal NToolbarKeyboardTool(NCommandParent parent)
            : base(parent)
        {
        }
        #endregion

        #region Overrides
        internal override void ProcessLeftKey()
        {
            // The hovered command's index is passed with a search mode, and -1 means there is no
            // command to move to in that direction.
            int index = m_Parent.m_Commands.GetPreviousIndex(CommandState.Hovered, CommandFilter.Default);
            if (index == -1)
                return;

            SelectCommand(m_Parent.m_Commands[index]);
        }

        internal override void ProcessRightKey()
        {
            int index = m_Parent.m_Commands.GetNextIndex(CommandState.Hovered, CommandFilter.Default);
            if (index == -1)
                return;

            SelectCommand(m_Parent.m_Commands[index]);
        }

        internal override void ProcessDownKey()
        {
            // A hosted control gets the Down key itself, so its own navigation takes priority over
            // dropping down.
            NCommand comm = m_Parent.m_Commands[CommandState.Hovered];

            // special case for the control host
            if (comm is NControlHostCommand)
            {
                ((NControlHostCommand)comm).OnKeyDown(Keys.Down);
                return;
            }

            if (comm == null)
                return;

            if (!comm.ShouldDropDown(Point.Empty, false))
                return;

			// The command is dropped down first, so its child list is ready before the first child
			// is hovered.
			m_Parent.SetCommandState(comm, CommandState.DroppedDown);
            SelectCommand(comm.m_Commands[0]);
        }

        internal override void ProcessEnterKey()
        {
            NCommand comm = m_Parent.m_Commands[CommandState.Hovered];
            if (comm == null)
                return;

            if (comm.m_Commands.Count > 0)
            {
                // On Enter, a command with children opens them and hovers the first one instead of
                // running a click.
                m_Parent.SetCommandState(comm, CommandState.DroppedDown);
                SelectCommand(comm.m_Commands[0]);
            }
            else
            {
                NToolbar tb = comm.m_Parent as NToolbar;
				tb.ExitLoop();
                comm.PerformClick();
            }
        }

        internal override void ProcessEscapeKey()
        {
            NToolbar tb = m_Parent as NToolbar;
            // Escape only ends the toolbar's keyboard loop. The hovered state is left as it is.
            tb.ExitLoop();
        }
		#endregion
	}
}
