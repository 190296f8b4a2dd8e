/*
 * Turns a docking toolbar into a menu bar that can also take an MDI child's menu. When an MDI
 * target is given a document, it inserts four system commands around the menu items and puts the
 * document's text into the top-level form caption. A later document only re-points those commands,
 * and a null document takes them out again. NMenuBarPendant is a chevron command. Each time its
 * menu opens, it fills an Add/Remove submenu with checkable copies of the toolbar's expanded
 * commands and a Hidden submenu with clones. CloseMenu disposes those copies. UpdateHorizontal and
 * UpdateVertical decide which commands overflow by adding up their bounds along the bar.
 */
namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Drawing.Drawing2D;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;
	using System.Collections;

	#region NMenuBar

	[ToolboxItem(false)]
	[LicenseProvider(typeof(CommandBarsLicenseProvider))]
	public partial class NMenuBar : NDockingToolbar, INMdiMenuTarget
	{
		#region Fields

		/// <summary>
		/// Read by SetFormCaption; when false the form text is left alone. InitDefault sets it to
		/// true.
		/// </summary>
		internal bool m_bUpdateFormCaption;
		/// <summary>
		/// Checked first by SetMenu, which returns at once when this is false.
		/// </summary>
		internal bool m_bMdiEnabled;
		/// <summary>
		/// Form text captured in SetMdiMenuCore before any change. SetFormCaption builds on it and
		/// ResetFormCaption restores it.
		/// </summary>
		internal string m_strFormCaption;
		/// <summary>
		/// Form found through INMdiMenuTarget.Form when the MDI commands are first inserted.
		/// ClearMdiMenu and PerformDispose set it back to null.
		/// </summary>
		internal Form m_MdiForm;
		[NonSerialized]
		internal bool m_MdiMenu;
		[NonSerialized]
		internal INDocumentManager m_DocumentManager;
		[NonSerialized]
		internal ArrayList m_MdiSystemCommands;

		#endregion

		#region Constructors

		public NMenuBar(NCommandBarsManager manager) : base(manager)
		{
		}

		public NMenuBar()
		{
		}

		#endregion

		#region Not Browsable Methods

		#region INMdiMenuTarget Members

		[EditorBrowsable(EditorBrowsableState.Never)]
		void INMdiMenuTarget.SetMenu(NUIDocument doc)
		{
			if (!m_bMdiEnabled)
				return;

			if (doc == null)
			{
				ClearMdiMenu();
				return;
			}
			if (m_MdiMenu)
			{
				UpdateMdiMenu(doc);
				return;
			}

			// Setting the flag here means the next non-null document takes the UpdateMdiMenu path,
			// so the commands are not inserted a second time.
			m_MdiMenu = true; 
			SetMdiMenuCore(doc);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		void INMdiMenuTarget.RefreshMenu()
		{
			Refresh();
		}

		[Browsable(false)]
		Form INMdiMenuTarget.Form
		{
			get
			{
				if (m_Manager != null && m_Manager.m_ParentControl != null)
					return m_Manager.m_ParentControl.FindForm();

				Form form = FindForm();
				if (form == null)
					return null;

				while (true)
				{
					Form owner = form.Owner;
					if (owner == null)
						return form;
					form = owner;
				}
			}
		}

		#endregion

		#endregion

		#region Browsable Methods

		/// <summary>
		/// Changing this does not touch the current form text. It only affects later SetFormCaption
		/// calls.
		/// </summary>
		[DefaultValue(true)]
		[Category("MdiTarget")]
		public bool UpdateFormCaption
		{
			get
			{
				return m_bUpdateFormCaption; 
			}
			set
			{
				if (m_bUpdateFormCaption == value)
					return;

				m_bUpdateFormCaption = value;
			}
		}

		/// <summary>
		/// Turning this off while the MDI commands are shown removes them at once. Turning it on
		/// does nothing until the next SetMenu call.
		/// </summary>
		[DefaultValue(true)]
		[Category("MdiTarget")]
		public bool MdiEnabled
		{
			get
			{
				return m_bMdiEnabled; 
			}
			set
			{
				if (m_bMdiEnabled == value)
					return;

				m_bMdiEnabled = value;

				if (!m_MdiMenu)
					return;

				// if disabled then reset mdi menus
				if (!value)
					ClearMdiMenu();
			}
		}

		/// <summary>
		/// The test uses equality, so only Alt alone qualifies; Alt+Shift does not. The first
		/// command whose text has a matching mnemonic wins. A command with children is dropped down
		/// through its parent. A command without children is clicked after its top-level parent's
		/// hook loop, if it has one, is exited.
		/// </summary>
		protected override bool ProcessMnemonic(char ch)
		{ 	
			if (ModifierKeys != Keys.Alt)
				return false;

			NCommand comm = null;

			int cnt = m_CommandCollection.Count;
			bool found = false;
				
			for(int i = 0; i < cnt; i++)
			{
				comm = m_CommandCollection[i];
				if( Control.IsMnemonic(ch, comm.m_Properties.m_sText))
				{
					found = true;
					break;
				}
			}

			if (!found)
				return false;

			// comm is not null here, because found is only set after a match.
			if (comm.m_CommandCollection.Count > 0)
			{
				comm.m_Parent.SetCommandState(comm, CommandState.DroppedDown);
				return true;
			}
			
			NCommandParent tl = comm.TopLevelParent;
			if (tl is INHookProvider)
				((INHookProvider)tl).ExitLoop();

			comm.PerformClick();
			return true;
		}

		#endregion

		#region Overriden Methods

		#region InitDefault

		/// <summary>
		/// Registers the bar in NUIManager.m_MdiMenuTargets, and PerformDispose removes it. The
		/// system commands are created here, so SetMenu and PerformDispose depend on this having
		/// run. The remaining lines set menu-bar defaults: text-only commands, wrapping horizontal
		/// layout, a transparent background, and no caption or minimize button.
		/// </summary>
		protected override void InitDefault()
		{
			base.InitDefault ();
			m_bUpdateFormCaption = true;
			m_bMdiEnabled = true;

			InitSystemCommands();
			NUIManager.m_MdiMenuTargets.Add(this);

			m_eBackgroundType = BackgroundType.Transparent;
			m_bRegion = true;
			m_bShowCaption = false; 
			m_bShowMinimize = false; 

			m_CommandStyle = CommandStyle.Text;
			m_eLayout = CommandLayout.HorizontalWrapping; 

			Text = "Menu Bar"; 
			m_BarSize = new Size(20, 20);
		}

		#endregion

		#region ApplyStyle

		/// <summary>
		/// Menu items never show a drop-down arrow, whatever the base style sets.
		/// </summary>
		public override void ApplyStyle(NCommand comm)
		{
			base.ApplyStyle (comm);
			comm.m_Properties.m_eShowArrowStyle = ShowArrowStyle.Never;
		}

		#endregion

		#region CanAcceptPropertyChange

		/// <summary>
		/// Rejects ShowArrowStyle changes so the Never value set in ApplyStyle stays in place. All
		/// other property names are accepted.
		/// </summary>
		public override bool CanAcceptPropertyChange(string propName, object value)
		{
			switch (propName)
			{
				case "ShowArrowStyle":
					return false;
			}

			return true;
		}

		#endregion

		#region CreateRendererCore
		protected override NCommandRenderer CreateRendererCore()
		{
			return new NMenuBarRenderer(this);
		}
		#endregion

		#region SetSize

		/// <summary>
		/// Example: preferred size 300x22, docked at Top, parent width 800, no caption. Width
		/// becomes 800, raised to m_MinSize.Width if that is larger. Height becomes 22 + 1 + 2 =
		/// 25. A floating bar would be 302 wide instead. In VerticalWrapping the height follows the
		/// parent and 3 is added to the width. Any other layout keeps the preferred size.
		/// </summary>
		protected internal override void SetSize()
		{
			Size size = m_Layout.GetPrefferedSize();

			Point pt = Point.Empty;
			int topMargin = 1;
			if (m_bHasCaption)
				topMargin += m_iNonClientRegion;

			switch(m_eLayout)
			{
				case CommandLayout.HorizontalWrapping:
					if (m_DockStyle != DockStyle.None)
					{
						if (Parent != null)
							size.Width = Parent.Width;
					}
					else
						size.Width += 2; 

					size.Width = Math.Max(m_MinSize.Width, size.Width);
					size.Height += topMargin + 2; 
					pt.X = 0;
					break;
				case CommandLayout.VerticalWrapping:
					if (Parent != null)
						size.Height = Parent.Height;
					size.Width += 3; 
					pt.Y = 0;
					break;
			}

			m_ptCaption = pt;
			Size = size;
			// Runs after Size is assigned, so each MDI command re-runs SetLocation against the new
			// size.
			SetSystemButtonsLocation();
		}

		#endregion

		#region DropOnDock

		/// <summary>
		/// Finds the row (Top/Bottom) or column (Left/Right) under the mouse. If there is none, a
		/// new row is added at the end, starting from the last row's location. If the chosen row
		/// already holds toolbars, a fresh row is inserted at that row's index, so the menu bar
		/// always gets a row to itself.
		/// </summary>
		protected internal override void DropOnDock(NToolbarDock dock)
		{
			Point pt = dock.PointToClient(Control.MousePosition);
			DockingToolbarRow newRow = null;
			switch(dock.Dock)
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
					newRow = dock.GetRowAtY(pt.Y, true);
					break;
				case DockStyle.Left:
				case DockStyle.Right:
					newRow = dock.GetColumnFromPoint(pt.X, true);
					break;
			}

			if (newRow == null)
			{
				newRow = new DockingToolbarRow(dock);
                if (dock.Rows.Count > 0)
                {
                    DockingToolbarRow lastRow = dock.Rows[dock.Rows.Count - 1] as DockingToolbarRow;
                    newRow.m_rcActualBounds.Location = lastRow.m_rcActualBounds.Location;
                }
				dock.AddRow(newRow);
			}
			m_DockStyle = dock.Dock;
			newRow.DragState.m_CurrentPoint = pt;

			if (newRow.m_Toolbars.Count == 0)
				m_Manager.m_Toolbars.DockToolbar(dock, this, newRow, false);
			else
			{
				int ind = dock.Rows.IndexOf(newRow);
				newRow = new DockingToolbarRow(dock);
				dock.AddRow(newRow, ind);
				m_Manager.m_Toolbars.DockToolbar(dock, this, newRow, false);
			}

			SetSize();
		}

		#endregion

		#region CanHavePendant
		/// <summary>
		/// Together with the overrides below, the menu bar supplies its own NMenuBarPendant instead
		/// of the base pendant handling.
		/// </summary>
		protected override bool CanHavePendant()
		{
			return false;
		}
		#endregion

		#endregion

		#region Internal Methods

		#region EnsurePendant
		/// <summary>
		/// Creates the pendant lazily. The Contains check keeps repeated calls from adding it
		/// twice.
		/// </summary>
		internal override void EnsurePendant()
		{
			if (m_PendantCommand == null)
				m_PendantCommand = new NMenuBarPendant();
			if (!m_CommandCollection.Contains(m_PendantCommand))
				m_CommandCollection.Add(m_PendantCommand);

		}
		#endregion 

		#region ClearPendant
		/// <summary>
		/// Removes the pendant, disposes it and sets it to null, so a later EnsurePendant creates a
		/// new one.
		/// </summary>
		internal override void ClearPendant()
		{
			if (m_PendantCommand == null)
				return;
			m_CommandCollection.Remove(m_PendantCommand);
			m_PendantCommand.Dispose();
			m_PendantCommand = null;
		}
		#endregion 

		#region UpdateRegion
		protected internal override void UpdateRegion()
		{
		}
		#endregion 

		#region SetLayout
		/// <summary>
		/// Single-row and single-column requests are mapped to their wrapping forms. For example,
		/// HorizontalSingleRow becomes HorizontalWrapping. Other layouts pass through unchanged.
		/// </summary>
		protected internal override void SetLayout(CommandLayout layout, bool update)
		{
			switch (layout)
			{
				case CommandLayout.HorizontalSingleRow:
					layout = CommandLayout.HorizontalWrapping;
					break;
				case CommandLayout.VerticalSingleColumn:
					layout = CommandLayout.VerticalWrapping;
					break;
			}
			base.SetLayout (layout, update);
		}
		#endregion 
		
		#region MakeFloating
		/// <summary>
		/// A floating bar paints its own background; a docked bar (see MakeDocked) is transparent
		/// again.
		/// </summary>
		protected internal override void MakeFloating(Point pt, bool undocking)
		{
			base.MakeFloating(pt, undocking);
			m_eBackgroundType = BackgroundType.ControlSpecific; 
		}
		#endregion

		#region MakeDocked
		protected internal override void MakeDocked(bool restoreRow)
		{
			base.MakeDocked (restoreRow);
			m_eBackgroundType = BackgroundType.Transparent;
		}
		#endregion

		#region PerformDispose
		/// <summary>
		/// Unregisters the bar as an MDI target and drops the form reference. It disposes the
		/// system commands unless their m_bCommandBarsDisposing flag is set, then empties the list.
		/// </summary>
		protected override void PerformDispose()
		{
			base.PerformDispose();
			NUIManager.m_MdiMenuTargets.Remove(this);
			m_MdiForm = null;
			foreach(NCommand iComm in m_MdiSystemCommands)
			{
				if (!iComm.m_bCommandBarsDisposing)
					iComm.Dispose();
			}
			m_MdiSystemCommands.Clear();
		}
		#endregion
		
		#region ProcessMnemonic
		/// <summary>
		/// Casting the key code works for letters because Keys.A through Keys.Z equal the
		/// upper-case character codes. For example, Keys.F is 70, which is 'F' and matches
		/// "&amp;File". The search stops and returns null at the first command with null text, even
		/// if a later command would match.
		/// </summary>
		internal NCommand ProcessMnemonic(KeyEventArgs e)
		{
			int cnt = m_CommandCollection.Count;
			char ch = (char)(int)e.KeyCode;
			
			for(int i = 0; i < cnt; i++)
			{
				NCommand iComm = m_CommandCollection[i];
				string s =  iComm.m_Properties.m_sText;
				if (s == null)
					return null;
				if(Control.IsMnemonic(ch, s))
					return iComm;
			}
			return null;
		}
		#endregion
		
		#region InitSystemCommands
		/// <summary>
		/// The order of Add calls sets indexes 0 to 3. SetMdiMenuCore depends on it to put the icon
		/// first and the window buttons last.
		/// </summary>
		internal void InitSystemCommands()
		{
			m_MdiSystemCommands=new ArrayList();

			#region Icon
			NSystemCommand sysComm = new NSystemCommand(s_Resources.Icon);
			m_MdiSystemCommands.Add(sysComm);
			#endregion			
			#region Minimize
			sysComm = new NSystemCommand(s_Resources.Minimize);
			m_MdiSystemCommands.Add(sysComm);
			#endregion			
			#region Restore
			sysComm = new NSystemCommand(s_Resources.Restore);
			m_MdiSystemCommands.Add(sysComm);
			#endregion			
			#region Close
			sysComm = new NSystemCommand(s_Resources.Close);
			m_MdiSystemCommands.Add(sysComm);
			#endregion
		}
		#endregion 

		#region SetSystemButtonsLocation
		/// <summary>
		/// Calls SetLocation on each command of type Mdi with its current location, so each one
		/// recomputes its position after a resize.
		/// </summary>
		internal void SetSystemButtonsLocation()
		{
			int count=this.m_CommandCollection.Count ;
			
			for(int i=0;i<count;i++)
			{
				NCommand comm=m_CommandCollection[i];
				if ( comm.m_eCommandType == CommandMeaning.Mdi )
					comm.SetLocation(comm.m_State.m_rcActualBounds.Location);
			}
		}
		#endregion 
		
		#region UpdateMdiMenu
		/// <summary>
		/// Points all four system commands at the new document and updates the caption. It assumes
		/// InitSystemCommands has filled four entries.
		/// </summary>
		protected virtual void UpdateMdiMenu(NUIDocument doc)
		{
			#region Add Mdi commands
			for(int i=0;i<4;i++)
			{
				NSystemCommand sysComm=(NSystemCommand)m_MdiSystemCommands[i];
				sysComm.m_Document = doc;
			}
			#endregion 
			SetFormCaption(doc.m_sText);
		}
		#endregion 
		
		#region SetMdiMenuCore
		/// <summary>
		/// Returns without inserting anything when no form can be found. The caption is stored
		/// before UpdateMdiMenu changes it. The icon goes in at index 0 and the other three are
		/// appended, so the bar reads: icon, menu items, minimize, restore, close. Suspend wraps
		/// the inserts so commands are updated once, at the end.
		/// </summary>
		protected virtual void SetMdiMenuCore(NUIDocument doc)
		{
			m_MdiForm = ((INMdiMenuTarget)this).Form;
			if (m_MdiForm == null) 
				return;
			m_strFormCaption = m_MdiForm.Text;
			Suspend = true;
			#region Add Mdi commands
			NSystemCommand sysComm=(NSystemCommand)m_MdiSystemCommands[0];
			m_CommandCollection.Insert(0,sysComm);
			sysComm = (NSystemCommand)m_MdiSystemCommands[1];
			m_CommandCollection.Add(sysComm);
			sysComm = (NSystemCommand)m_MdiSystemCommands[2];
			m_CommandCollection.Add(sysComm);
			sysComm = (NSystemCommand)m_MdiSystemCommands[3];
			m_CommandCollection.Add(sysComm);
			#endregion 

			UpdateMdiMenu(doc);

			Suspend = false;
			UpdateCommands(true, true);
		}
		#endregion 

		#region ClearMdiMenu
		protected internal virtual void ClearMdiMenu()
		{
			m_MdiMenu = false;
			// Must run before m_MdiForm is set to null, because the restore writes to that form.
			ResetFormCaption();
			m_MdiForm = null;
			
			Suspend = true;
			
			int cnt = m_CommandCollection.Count;
			
			// Walks backwards so removing an item does not shift the indexes still to be visited.
			// Every command of type Mdi is removed.
			for(int i=cnt-1;i>=0;i--)
			{
				NCommand comm=m_CommandCollection[i];
				if(comm.m_eCommandType == CommandMeaning.Mdi)
					m_CommandCollection.Remove(comm);
			}
			
			Suspend = false;
			UpdateCommands(true, true);
		}
		#endregion 

		#region SetFormCaption
		/// <summary>
		/// Example: stored caption "Editor" and document text "Doc1" give "Editor - [Doc1]".
		/// Nothing happens when caption updates are off or no form is known.
		/// </summary>
		protected virtual void SetFormCaption(string docText)
		{
			if (!m_bUpdateFormCaption || m_MdiForm == null)
				return;
			
			string s = m_strFormCaption + " - [" + docText + "]";
			
			m_MdiForm.Text = s;
		}
		#endregion

		#region ResetFormCaption
		protected virtual void ResetFormCaption()
		{
			if (m_MdiForm != null)
				m_MdiForm.Text = m_strFormCaption;						
		}
		#endregion 

		#region OnMdiListCommandClicked
		/// <summary>
		/// Does nothing here; being protected and virtual, it can be overridden.
		/// </summary>
		protected virtual void OnMdiListCommandClicked(object sender, CommandEventArgs e)
		{
		}
		#endregion 

		#endregion 
	}

	#endregion

	#region NMenuBarPendant

    /// <summary>
    /// Chevron command placed at the end of a toolbar. Its drop-down holds an Add/Remove submenu, a
    /// Hidden Commands submenu and Customize. The two submenus are rebuilt on every ShowMenu and
    /// emptied on every CloseMenu.
    /// </summary>
    [DesignerSerializer(typeof(NDummySerializer), typeof(CodeDomSerializer))] 
    class NMenuBarPendant : NCommand
    {
        #region Fields
        [NonSerialized]
        internal NCommand m_AddRemoveCommand;
        [NonSerialized]
        internal NCommand m_Customize;
        [NonSerialized]
        internal NCommand m_HiddenCommands;
        /// <summary>
        /// Outline rebuilt by UpdatePath and disposed with the command.
        /// </summary>
        internal GraphicsPath m_Path;
        /// <summary>
        /// Set by UpdateHorizontal and UpdateVertical when at least one command did not fit.
        /// </summary>
        internal bool m_bHasHiddenCommands;
        #endregion

        #region Constructor
        /// <summary>
        /// The command is marked as a Pendant with a fixed placement and all events turned off.
        /// Init then builds its three child commands.
        /// </summary>
        internal NMenuBarPendant()
        {
            m_Properties.m_eShowArrowStyle = ShowArrowStyle.Never;
            m_eCommandType = CommandMeaning.Pendant;
            m_Properties.m_bLargeBitmap = false;
            m_Properties.m_EventPermissions.SetAll(false);
            m_Properties.m_bIsOnQuickAccessGroup = false;
            m_bPlacementFixed = true;
            m_bCanBeMoved = true;
            m_Path = new GraphicsPath();
            Init();
        }
        #endregion

        #region Overriden Methods

        #region OnMeasure
        /// <summary>
        /// ri is the width and w the height. HorizontalSingleRow gives 12 by the parent's height.
        /// HorizontalWrapping gives a square of the non-client region minus 1; for example, 15
        /// gives 14x14. VerticalSingleColumn gives the parent's width by 12. Any other layout
        /// measures 0x0.
        /// </summary>
        protected internal override void OnMeasure(MeasureCommandEventArgs args)
        {
            int ri = 0;
            int w = 0;

            switch (m_Parent.m_eLayout)
            {
                case CommandLayout.HorizontalSingleRow:
                    w = m_Parent.Height;
                    ri = 12;
                    break;
                case CommandLayout.HorizontalWrapping:
                    w = m_Parent.m_iNonClientRegion - 1;
                    ri = w;
                    break;
                case CommandLayout.VerticalSingleColumn:
                    w = 12;
                    ri = m_Parent.Width;
                    break;
            }
            args.m_Size = new Size(ri, w);
        }
        #endregion 

        #region OnPaint
        protected internal override void OnPaint(Graphics g)
        {
           m_Parent.m_Renderer.DrawChevron(g, this);
        }
        #endregion

        #region ShowMenu
        /// <summary>
        /// Both submenus are filled just before the base shows the menu. Customize is left
        /// unchanged when the parent has no manager.
        /// </summary>
        protected internal override void ShowMenu(bool animate)
        {
            AddSystemCommands();
            AddHiddenCommands();
            if (m_Parent.m_Manager != null)
                m_Customize.m_bEnabled = m_Parent.m_Manager.m_bAllowCustomize;
            base.ShowMenu (animate);
        }

        #endregion 

        #region CreateMenu

        protected internal override NMenuWindow CreateMenu()
        {
            NMenuWindow mw= base.CreateMenu();
            NDockingToolbar dt = m_Parent as NDockingToolbar;			
            // The drop-down gets shadows only when the parent toolbar is floating.
            mw.m_bShadows = dt.m_DockStyle == DockStyle.None;
            return mw;
        }

        #endregion

        #region Dispose
        protected override void Dispose(bool disposing)
        {
            if (disposing && m_Path != null)
                m_Path.Dispose();

            base.Dispose (disposing);
        }
        #endregion

        #region CloseMenu

        /// <summary>
        /// Disposes every copy made for this opening and clears both submenus, so the next ShowMenu
        /// does not pile up duplicates.
        /// </summary>
        protected internal override void CloseMenu()
        {
            base.CloseMenu ();
            int cnt = m_AddRemoveCommand.m_CommandCollection.Count;
            for(int i=cnt-1;i>=0;i--)
            {	
                NCommand comm = m_AddRemoveCommand.m_CommandCollection[i];
                comm.Dispose();
            }

            cnt = m_HiddenCommands.m_CommandCollection.Count;
            for(int i=cnt-1;i>=0;i--)
            {	
                NCommand comm = m_HiddenCommands.m_CommandCollection[i];
                comm.Dispose();
            }

            m_AddRemoveCommand.m_CommandCollection.Clear();
            m_HiddenCommands.m_CommandCollection.Clear();
        }

        #endregion

        #region SetLocation

        /// <summary>
        /// The point is ignored; bounds always come from GetBounds.
        /// </summary>
        protected internal override void SetLocation(Point pt)
        {
            m_State.m_rcActualBounds = GetBounds();
        }

        #endregion

        #region GetTooltip

        protected internal override string GetTooltip()
        {			
            return "Toolbar Options";
        }
        #endregion

        #endregion

        #region Internal Methods

        #region Update

        /// <summary>
        /// Skipped while the parent is new. Overflow is recomputed only for the single-row and
        /// single-column layouts, but bounds and path are refreshed for every layout.
        /// </summary>
        internal void Update()
        {
            if (m_Parent.m_bIsNew) 
                return;
            switch( m_Parent.m_eLayout)
            {
                case CommandLayout.HorizontalSingleRow:
                    UpdateHorizontal();
                    break;
                case CommandLayout.VerticalSingleColumn:
                    UpdateVertical();
                    break;
            }
            SetLocation(Point.Empty);
            UpdatePath ();
        }
        #endregion
		
        #region Init
        /// <summary>
        /// Builds the three children in display order. Add/Remove and Customize begin groups, so
        /// separators fall before each of them.
        /// </summary>
        internal void Init()
        {
            m_AddRemoveCommand = new NCommand();
            m_AddRemoveCommand.m_Properties.m_EventPermissions.SetAll(false);
            m_AddRemoveCommand.m_Properties.m_sText = "&Add/Remove Commands";
            m_AddRemoveCommand.m_Properties.m_bBeginGroup = true;
            m_CommandCollection.Add(m_AddRemoveCommand);

            m_HiddenCommands = new NCommand();
            m_HiddenCommands.m_Properties.m_EventPermissions.SetAll(false);
            m_HiddenCommands.m_Properties.m_sText = "&Hidden Commands";
            m_CommandCollection.Add(m_HiddenCommands);

            m_Customize = new NCommand ();
            m_Customize.m_Properties.m_sText = "&Customize...";
            m_Customize.m_Properties.m_bBeginGroup = true;
            m_Customize.Click += new CommandEventHandler(OnCustomizeCommand);
            m_CommandCollection.Add(m_Customize);
        }
        #endregion

        #region AddSystemCommands
        /// <summary>
        /// Each expanded default command gets a visible copy built from its properties, with
        /// ampersands stripped ("&amp;Save" becomes "Save"). The copy has a check mark, only Click
        /// events enabled, and m_PreviousState pointing back at the original, which
        /// OnAddRemoveCommandActivate uses. m_bVisibleStateSetByUser records the original's
        /// visibility. A Reset Toolbar entry is appended when the parent allows layout changes.
        /// </summary>
        internal void AddSystemCommands()
        {
            ArrayList arr = m_Parent.m_CommandCollection.GetCommands(CommandMeaning.Default, true);
            
            int cnt = arr.Count;
            
            for(int i=0;i<cnt;i++)
            {
                NCommand comm = arr[i] as NCommand;

                if (comm.m_State.m_bIsExpanded)
                {
                    NCommand newComm = new NCommand(comm.m_Properties);
                    newComm.m_Properties.m_bVisible = true;
                    newComm.m_Properties.m_sText = newComm.m_Properties.m_sText.Replace("&", "");
                    newComm.m_bVisibleStateSetByUser = comm.m_Properties.m_bVisible;
                    newComm.m_Properties.m_PreviousState = comm;
                    newComm.m_Properties.m_Style = CommandStyle.ImageAndText;
                    newComm.m_Properties.m_DropDownBehaviour= DropDownBehaviour.NeverDropDown;
                    newComm.m_Properties.m_bShowCheck = true;
                    newComm.m_Properties.m_EventPermissions.SetAll(false);
                    newComm.m_Properties.m_EventPermissions.m_bFireClick= true;
                    newComm.m_Properties.m_eShowArrowStyle = ShowArrowStyle.Default; 
                    newComm.m_State.m_CurrStyle = CommandStyle.ImageAndText;
                    newComm.m_Properties.m_bAltPaint = false;
                    newComm.Click += new CommandEventHandler (OnAddRemoveCommandActivate);

                    m_AddRemoveCommand.m_CommandCollection.Add(newComm);
                }
            }

            if(m_Parent.m_bCanChangeLayout)
            {
                NCommand r = new NCommand ();
                r.m_Properties.m_bBeginGroup = true;
                r.m_Properties.m_sText = "&Reset Toolbar";
                r.Click += new CommandEventHandler(OnReset);
                m_AddRemoveCommand.m_CommandCollection.Add(r);
            }
        }
        #endregion

        #region AddHiddenCommands
        /// <summary>
        /// In the wrapping and VerticalMaxWidth layouts, HidePendant clears every hidden flag and
        /// the method returns with the Hidden submenu disabled. In the single-row and single-column
        /// layouts, overflow is recomputed first. Any other layout goes straight to cloning. Each
        /// clone is shown with image and text and stores the index Add returned in indexInCopyColl.
        /// </summary>
        internal void AddHiddenCommands()
        {
            if (m_Parent == null)
                return;

            switch(m_Parent.m_eLayout)
            {
                case CommandLayout.HorizontalWrapping:
                case CommandLayout.VerticalMaxWidth:
                case CommandLayout.VerticalWrapping:
                    HidePendant();
                    return;
                case CommandLayout.HorizontalSingleRow:
                    UpdateHorizontal();
                    break;
                case CommandLayout.VerticalSingleColumn:
                    UpdateVertical();
                    break;

            }
            ArrayList arr = m_Parent.m_CommandCollection.GetNonHiddenCommandsExceptPendants();
            int cnt = arr.Count;
            for(int i=0;i<cnt;i++)
            {
                NCommand comm = arr[i] as NCommand;
                NCommand newComm = comm.CloneForPendant(comm);
                newComm.m_Properties.m_Style = CommandStyle.ImageAndText;
                newComm.m_State.m_CurrStyle = CommandStyle.ImageAndText; 
                newComm.m_bIsLastGroupCommand = false;
                newComm.m_State.indexInCopyColl = m_HiddenCommands.m_CommandCollection.Add(newComm);
            }
            m_HiddenCommands.m_bEnabled = m_HiddenCommands.m_CommandCollection.Count > 0;
        }
        #endregion

        #region ExpandHiddenCommands
        /// <summary>
        /// Clears the hidden flag on the commands the parent's collection returns, then changes the
        /// pendant's own text.
        /// </summary>
        internal void ExpandHiddenCommands()
        {
            ArrayList arr = m_Parent.m_CommandCollection.GetNonHiddenCommandsExceptPendants();
            int cnt = arr.Count;
            for(int i=0;i<cnt;i++)
            {
                NCommand comm = arr[i] as NCommand;
                comm.m_State.m_bHidden = false;
            }

            m_Properties.m_sText = "6";
        }
        #endregion

        #region ClearHiddenCommands
        /// <summary>
        /// Disposes the current clones, builds them again from the parent's present state, then
        /// invalidates the Hidden entry's bounds so it repaints.
        /// </summary>
        internal void ClearHiddenCommands()
        {
            for(int i=m_HiddenCommands.m_CommandCollection.Count-1;i>=0;i--)
            {
                NCommand comm=m_HiddenCommands.m_CommandCollection[i]; 
                comm.Dispose();
            }
            m_HiddenCommands.m_CommandCollection.Clear();
            AddHiddenCommands();
            m_HiddenCommands.m_Parent.Invalidate(m_HiddenCommands.m_State.m_rcActualBounds); 
        }
        #endregion
		
        #region HidePendant
        /// <summary>
        /// Resets the hidden flag on every command in the parent, the pendant included, and
        /// disables the Hidden submenu.
        /// </summary>
        internal void HidePendant()
        {
            int cnt = m_Parent.m_CommandCollection.Count;
            for(int i=0;i<cnt;i++)
            {
                NCommand comm=m_Parent.m_CommandCollection[i];
                comm.m_State.m_bHidden=false;
            }
            m_HiddenCommands.m_bEnabled = false;
        }
        #endregion
        
        #region GetBounds

        /// <summary>
        /// Docked Top or Bottom, it is a 12-pixel strip at the right edge; a 400x24 client gives
        /// (388,0,12,24). Docked Left or Right, it is a 12-pixel strip along the bottom. Floating,
        /// it is a square whose side is the non-client region minus 1, placed left of the caption
        /// command. For example, width 200, region 17 and caption width 20 give (164,1,16,16).
        /// Without a caption it moves 1 pixel further left. Other dock styles, or a parent that is
        /// not a docking toolbar, give an empty rectangle.
        /// </summary>
        protected internal virtual Rectangle GetBounds()
        {
            NDockingToolbar mo = m_Parent as NDockingToolbar;
            if (mo == null)
                return Rectangle.Empty;
            Rectangle rt = mo.ClientRectangle;
            switch (mo.m_DockStyle)
            {
                case DockStyle.Top:
                case DockStyle.Bottom:
                {
                    return new Rectangle (
                        rt.Width - 12,
                        0,
                        12, 
                        rt.Height);
                }
                case DockStyle.Left:
                case DockStyle.Right:
                {
                    return new Rectangle (
                        0,
                        rt.Height - 12,
                        rt.Width, 
                        12);
                }
                case DockStyle.None:
                {
                    int w = m_Parent.m_iNonClientRegion - 1;
                    int x =  rt.Width-w;
                    NCommand caption = m_Parent.m_CommandCollection[CommandMeaning.Caption];
                    if (caption != null)
                        x -= caption.m_State.m_rcActualBounds.Width;
                    else x--;
                    return new Rectangle (
                        x, 
                        1,
                        w, 
                        w);
                }
            }
            return Rectangle.Empty;
        }
        #endregion

        #region IsFloating
        internal bool IsFloating()
        {
            NDockingToolbar mo = m_Parent as NDockingToolbar;
            return (mo.m_DockStyle == DockStyle.None);
        }
        #endregion

        #region IsVertical
        internal bool IsVertical()
        {
            NDockingToolbar mo = m_Parent as NDockingToolbar;
            return (mo.m_DockStyle == DockStyle.Left || 
                mo.m_DockStyle == DockStyle.Right);
        }
        #endregion

        #region UpdatePath
        /// <summary>
        /// Rebuilds the outline from the current bounds. Vertical bars run down the left side,
        /// across the bottom and up the right, then back along a top edge set 2 pixels down.
        /// Horizontal bars get a left edge set in by about 1 pixel, then the bottom, right and top
        /// edges.
        /// </summary>
        protected internal virtual void UpdatePath()
        {
            if (m_Parent == null)
                return;

            try
            {
                Rectangle gripBounds = m_State.m_rcActualBounds;

                bool vertical = IsVertical();
                m_Path.Reset();

                if (vertical)
                {	
                    m_Path.AddLine(gripBounds.Left, gripBounds.Top, gripBounds.Left, gripBounds.Bottom);
                    m_Path.AddLine(gripBounds.Left, gripBounds.Bottom, gripBounds.Right, gripBounds.Bottom);
                    m_Path.AddLine(gripBounds.Right, gripBounds.Bottom, gripBounds.Right, gripBounds.Top);
                    m_Path.AddLine(gripBounds.Right, gripBounds.Top, gripBounds.Right - 4, gripBounds.Top + 2);
                    m_Path.AddLine(gripBounds.Right - 4, gripBounds.Top + 2, gripBounds.Left + 2, gripBounds.Top + 2);
                    m_Path.AddLine(gripBounds.Left + 2, gripBounds.Top + 2, gripBounds.Left , gripBounds.Top  );
                }
                else
                {
                    m_Path.AddLine(gripBounds.Left     , gripBounds.Top     , gripBounds.Left + 1 , gripBounds.Top + 2 );
                    m_Path.AddLine(gripBounds.Left + 1 , gripBounds.Top + 2 , gripBounds.Left + 1 , gripBounds.Bottom - 3); 
                    m_Path.AddLine(gripBounds.Left + 1 , gripBounds.Bottom - 4, gripBounds.Left-1   , gripBounds.Bottom    );
                    m_Path.AddLine(gripBounds.Left     , gripBounds.Bottom  , gripBounds.Right    , gripBounds.Bottom    ); 
                    m_Path.AddLine(gripBounds.Right    , gripBounds.Bottom  , gripBounds.Right    , gripBounds.Top       );
                    m_Path.AddLine(gripBounds.Right    , gripBounds.Top     , gripBounds.Left     , gripBounds.Top       );
                }  
            }
            catch
            {
            }
        }
        #endregion

        #region OnCustomizeCommand
        /// <summary>
        /// Does nothing when the parent has no manager.
        /// </summary>
        private void OnCustomizeCommand(object sender, CommandEventArgs e)
        {
            if (m_Parent.m_Manager == null)
                return;

            m_Parent.m_Manager.ShowEditor();
        }
        #endregion

        #region OnAddRemoveCommandClick
        /// <summary>
        /// Clicks the original command that the copy points to through m_PreviousState.
        /// </summary>
        private void OnAddRemoveCommandClick(object sender, CommandEventArgs e)
        {
            NCommand copied = e.Command.m_Properties.m_PreviousState as NCommand;
            copied.PerformClick();
        }
        #endregion

        #region OnAddRemoveCommandActivate
        /// <summary>
        /// Copies without a m_PreviousState link are ignored. Otherwise the copy's check is flipped
        /// and the original's visibility toggled. Hiding it also clears its hidden flag so it is
        /// not listed as overflow. The parent then re-lays out, and the Hidden list is rebuilt
        /// because which commands fit may have changed.
        /// </summary>
        private void OnAddRemoveCommandActivate(object sender, CommandEventArgs e)
        {
            NCommand comm = e.Command;
            NCommand copied = comm.m_Properties.m_PreviousState as NCommand;
            if (copied == null)
                return;
            comm.Checked = !comm.Checked;

            if (!copied.m_Properties.m_bVisible)
                copied.m_Properties.m_bVisible = true;
            else
            {
                copied.m_Properties.m_bVisible = false;
                copied.m_State.m_bHidden = false; 
            }
            copied.SetVisibility(copied.m_Properties.m_bVisible);
            m_Parent.UpdateCommands(true, true);
            ClearHiddenCommands();
        }
        #endregion 

        #region OnReset
        /// <summary>
        /// Resets the parent toolbar, passing true.
        /// </summary>
        private void OnReset(object sender, CommandEventArgs e)
        {
            m_Parent.Reset(true);
        }
        #endregion 

        #region UpdateVertical
        /// <summary>
        /// u is the running offset: it starts at 1, plus the caption height when m_bRegion is set.
        /// w reserves the pendant's height plus 2 when the pendant is visible. Example: parent
        /// height 100 and pendant height 12 give a limit of 86. Three 30-pixel commands reach 31
        /// and 61, and the third (91) is hidden. A hidden command does not advance u, so a smaller
        /// later command can still fit.
        /// </summary>
        internal void UpdateVertical()
        {
            ArrayList arr = m_Parent.m_CommandCollection.GetCommands(CommandMeaning.Default, true);
            int cnt = arr.Count;
            m_bHasHiddenCommands = false;
            int u = 1;
            if (m_Parent.m_bRegion)
                u += m_Parent.m_iCaptionHeight;
            
            int w = (m_Properties.m_bVisible) ? m_State.m_rcActualBounds.Height + 2 : 0;

            for (int i = 0; i < cnt; i++)
            {
                NCommand comm=(NCommand)arr[i];
                
                if (comm.m_State.m_bIsExpanded && comm.m_Properties.m_bVisible)
                {
                    Rectangle rt = comm.m_State.m_rcActualBounds;

                    // A group start adds 6 pixels for the separator before the fit test.
                    if (comm.m_Properties.m_bBeginGroup)
                        u += 6;

                    if (u + rt.Height > m_Parent.Height - w )
                    {
                        comm.m_State.m_bHidden = true;
                        comm.SetVisibility (false);
                        m_bHasHiddenCommands = true;
                    }
                    else
                    {
                        comm.m_State.m_bHidden = false;
                        comm.SetVisibility (comm.m_Properties.m_bVisible);

                        if (comm.m_State.Visible)
                            u += rt.Height;
                    }
                }
            }
        }
        #endregion
        #region UpdateHorizontal

        /// <summary>
        /// Same pass as UpdateVertical, using widths against the parent's width. Example: parent
        /// width 200, pendant width 12 and no caption give a limit of 186. Commands 80 wide reach
        /// 81 and 161, and a third (241) is hidden.
        /// </summary>
        internal void UpdateHorizontal()
        {
            ArrayList arr = m_Parent.m_CommandCollection.GetCommands(CommandMeaning.Default, true);
            int cnt = arr.Count;
            m_bHasHiddenCommands = false;
            int u = 1;
            if (m_Parent.m_bRegion)
                u += m_Parent.m_iCaptionHeight;
			
            int w = (m_Properties.m_bVisible)? m_State.m_rcActualBounds.Width + 2 : 0; 

            for(int i=0;i<cnt;i++)
            {
                NCommand comm=(NCommand)arr[i];
                if (comm.m_State.m_bIsExpanded && comm.m_Properties.Visible)
                {
                    Rectangle rt =comm.m_State.m_rcActualBounds;

                    if (comm.m_Properties.m_bBeginGroup )
                        u += 6;

                    if (u + rt.Width > m_Parent.Width - w)
                    {
                        comm.m_State.m_bHidden = true;
                        comm.SetVisibility (false);
                        m_bHasHiddenCommands = true;
                    }
                    else
                    {
                        comm.m_State.m_bHidden = false;
                        comm.SetVisibility (comm.m_Properties.m_bVisible);

                        if (comm.m_State.Visible)
                            u += rt.Width;
                    }
                }
            }
        }
        #endregion

        #endregion
    }
    #endregion
}
