namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Windows.Forms;

	using Nevron.UI;
	using Nevron.Utility;

	/// <summary>
    /// A command group can host one or more NCommandPane objects, displaying
	/// command image and text. 
    /// </summary>
    /// <seealso cref="NControlHostCommand">NControlHostCommand</seealso>
    public class NCommandGroup : NControlHostCommand
    {
		#region Constructors

		/// <summary>
		/// Consctructs new NComandGroup instance.
		/// </summary>
		public NCommandGroup()
		{
			// The group hosts its own pane and turns off the property flag that SelectCommand
			// checks, so keyboard navigation never selects the group as a whole.
			m_bOwnMeasure = true;

			l11II1ll = true;

			l1lIll1l1 = false;

			m_Properties.m_bSelectable = false;
			
			// The base SetControl is called directly because this class overrides SetControl to
			// always throw.
			base.SetControl(CreatePaneCore());
		}
		#endregion

		#region ICloneable Members

		/// <summary>
		/// Creates a new NCommandGroup that is a copy of this instance.
		/// </summary>
		/// <returns>A new NCommandGroup that is a copy of this instance.</returns>
		public override object Clone()
		{
			// Clone builds a fresh group with its own pane, then copies the pane margins, the
			// column count and a deep copy of every command.
			NCommandPane tsp = m_Control as NCommandPane;

			// crate the new control
			NCommandGroup newGroup = new NCommandGroup();
			NCommandPane newPane = newGroup.m_Control as NCommandPane;

			// copy all properties
			newPane.m_Margins = tsp.m_Margins;
			newPane.m_nElementsPerStart = tsp.m_nElementsPerStart;

			foreach (NCommand com in tsp.m_Commands)
			{
				newPane.m_Commands.Add(com.Clone() as NCommand);
			}

			return newGroup;
		}
		#endregion
        
        #region Methods

        /// <summary>
		/// Filter control messages 
		/// </summary>
		protected internal override bool FilterControlMessage(ref Message m)
		{
			// While the parent has its flag set, messages go on to the hosted pane unfiltered.
			if (m_Parent == null || m_Parent.m_bDisposing)
				return false;
			
			switch (m.Msg)
			{
				case 0x200: // WM_MOUSEMOVE
				{
					// Moving the mouse over the group closes any sibling that is dropped down, so
					// only one menu stays open.
					NCommand dd = m_Parent.m_Commands[CommandState.DroppedDown];
					if (dd != null)
						m_Parent.ClearDropped(dd);

					if (!m_Parent.m_MouseTool.IsDesignMode())
						return false;

					// Mouse moves and left presses are passed on to the parent in its own
					// coordinates. Returning true stops the pane from also handling them.
					Point ptControl = m_Parent.PointToClient(Control.MousePosition);
					MouseEventArgs e = new MouseEventArgs(Control.MouseButtons, 1, ptControl.X, ptControl.Y, 0);
					m_Parent.m_DesignHandler.OnMouseMove(e);

					return true;
				}

				case 0x201: // WM_LBUTTONDOWN
				{
					if (!m_Parent.m_MouseTool.IsDesignMode())
						return false;

					Point ptControl = m_Parent.PointToClient(Control.MousePosition);
					MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, ptControl.X, ptControl.Y, 0);
                    m_Parent.m_DesignHandler.OnMouseDown(e);

					return true;
				}

				// A release of any mouse button is hit-tested on the pane. The method returns
				// false, so the pane still receives the message as well.
				case 0x202: // WM_LBUTTONUP
				case 0x205: // WM_RBUTTONUP
				case 0x208: // WM_MBUTTONUP
				{
					Point ptControl = m_Control.PointToClient(Control.MousePosition);
                    this.OnPaneMouseUp(ptControl);
					return false;
				}
			}

			return false;
		}

        /// <summary>
        /// Measures this item
        /// </summary>
        protected internal override void OnMeasure(MeasureCommandEventArgs args)
        {
            // The pane must be a child of the current parent before it is measured and placed. The
            // parent can change when the command is moved.
            if (m_Control.Parent != m_Parent)
                m_Control.Parent = m_Parent;

            NCommandPane pane = m_Control as NCommandPane;

            // The group is always sized to the pane's minimum size. No extra size is kept.
            Size minimumSize = pane.GetMinSize();
            pane.Size = minimumSize;
            args.m_Size = minimumSize;

            if (!(m_Parent is NMenuWindow))
                return;

            NMenuWindow parentMenuWindow = m_Parent as NMenuWindow;

            // we have no images so no need to do anything
            if (!parentMenuWindow.m_menuOptions.m_ImageSpace)
                return;								

            // In a menu that shows images, extra width equal to the image width plus 10 is added,
            // and it is doubled when the second flag is set. For example, 16 gives 26, or 52 when
            // doubled.
            Size ls = m_Parent.m_ImageSize;
            int space = ls.Width + 10;

            if (parentMenuWindow.m_menuOptions.m_ImageAndCheck)
                space <<= 1;

            args.m_Size.Width += space;
        }

        /// <summary>
        /// Always throws, as the group hosts only its own NCommandPane
        /// </summary>
        public override void SetControl(Control c)
        {
            throw new ArgumentException("The NCommandGroup may hosts only NCommandPane controls.");
        }

        /// <summary>
        /// Sets the location of this item
        /// </summary>
        protected internal override void SetLocation(Point pt)
        {
            // set the bounds data
            m_State.m_Bounds.Location = pt;

            // The pane is first placed at the command location. In menus it is then shifted right
            // by the same amount that OnMeasure added.
            m_Control.Location = pt;

            // in a menu window the image strip is in front of the control
            // so we have to shift it
            if (!(m_Parent is NMenuWindow))
                return;

            NMenuWindow menuWindow = m_Parent as NMenuWindow;
            if (menuWindow.m_bDisposing)
                return;

            if (!menuWindow.m_menuOptions.m_ImageSpace)
                return;

            Size ls = m_Parent.m_ImageSize;
            // This offset must match the extra width added in OnMeasure, or the pane will not fit
            // the space measured for it.
            int ir = ls.Width + 10;
            if (menuWindow.m_menuOptions.m_ImageAndCheck)
                ir <<= 1; 

            // set the pane location
            m_Control.Location = new Point(m_Control.Left + ir, m_Control.Top);
        }

        /// <summary>
		/// Creates the toolbar strip pane
		/// </summary>
        protected internal virtual NCommandPane CreatePaneCore()
        {
            // A new pane has 1 pixel margins and 16x16 commands. Its starting minimum size is
            // saved in two fields of the group.
            NCommandPane pane = new NCommandPane();
            pane.m_Margins = new System.Drawing.Printing.Margins(1, 1, 1, 1);
            pane.m_CommandSize = new Size(16, 16);

            //minimum size
            Size minSize = pane.GetMinSize();
            m_PrefferedWidth = minSize.Width;
            m_PrefferedHeight = minSize.Height;

            return pane;
        }

        /// <summary>
		/// Called when the mouse up on the pane control
		/// </summary>
        protected virtual void OnPaneMouseUp(Point pt)
        {
            NCommandPane pane = m_Control as NCommandPane;
            if (pane == null || pane.m_bDisposing)
                return;

            // Releasing the mouse over empty pane space does nothing. A click on a command also
            // ends the top-level hook loop.
            NCommand com = pane.HitTest(pt);
            if (com == null)
                return;

            com.PerformClick();

			NCommandParent top = TopLevelParent;
			if (!top.m_bDisposing && top is INHookProvider)
				((INHookProvider)top).ExitLoop();
        }
		#endregion

		#region Properties

		/// <summary>
        /// Gets a reference the commands of this NCommandGroup
		/// </summary>
		public NCommandCollection Commands
		{
			get
			{
                NCommandPane pane = m_Control as NCommandPane;
                return pane.m_Commands;
			}
		}

		/// <summary>
		/// Gets or sets the number of command columns in the group.
		/// </summary>
		[Description("Gets or sets the number of command colums in the command group.")]
        [DefaultValue(0)]
		[Category("Nevron.CommandGroup")]
		public int Columns
		{
			get
			{
                NCommandPane pane = m_Control as NCommandPane;
                return pane.m_nElementsPerStart;
			}
			set
			{
                NCommandPane pane = m_Control as NCommandPane;
                pane.m_nElementsPerStart = value;

                // Changing the column count changes the pane's size, so the parent's command
                // layout is recalculated.
                if (m_Parent != null)
                    m_Parent.UpdateCommands(true, true);
			}
		}

		/// <summary>
        /// Gets or sets the size of a single command in this command group.
		/// </summary>
        [Category("Nevron.CommandGroup")]
        [Description("Gets or sets the size of a single command in the group.")]
		public Size CommandSize
		{
			get
			{
                NCommandPane pane = m_Control as NCommandPane;
                return pane.m_ImageSize;
			}
			set
			{
				// Sizes smaller than 4x4 in either dimension are rejected.
				if (value.Width < 4 || value.Height < 4)
					throw new ArgumentException("Minimum command group image size is (4, 4)");

                NCommandPane pane = m_Control as NCommandPane;
                pane.m_ImageSize = value;
			}
		}
		#endregion

        #region Serialization
        [NObfuscatorVisible(false)]
        private bool ShouldSerializeCommandSize()
        {
            NCommandPane pane = m_Control as NCommandPane;
            // Only command sizes other than the 16x16 default set in CreatePaneCore are written by
            // the designer.
            return pane.m_ImageSize != new Size(16, 16);
        }
        #endregion
    }
}
