using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	// ************************************************************************
	/// <summary>
	/// Represents a popup form that can be resized using the mouse
	/// </summary>
	[ToolboxItem(false)]
	public class NFloatingWindow : NPopupWindowBase
	{
		#region Private

		// rectangles for testing if the mouse is on a border
		[NonSerialized]
		internal Rectangle		m_WestRect;		
		[NonSerialized]
		internal Rectangle		m_EastRect;		
		[NonSerialized]
		internal Rectangle		m_NorthRect;	
		[NonSerialized]
		internal Rectangle		m_SouthRect;	

		// points used for resizing operations
		[NonSerialized]
		internal Point			m_StartPoint;	
		[NonSerialized]
		internal Point			m_CurrentPoint;
		
		[NonSerialized]
		internal Direction		m_Direction;	
	
		[NonSerialized]
		internal bool		m_SuppressResizeOnce;
		
		#endregion

		#region Constructor
		public NFloatingWindow(Form f)
		{
			// TopMost is turned off so the popup stays above its owner form but not above other
			// applications.
			this.Owner = f;
			this.TopMost = false;
		}

		#endregion

		#region Overrides
		
		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged (e);
			// The border hit rectangles depend on the size, so they are rebuilt on every resize.
			// Until the first size change they are all empty and no hit test succeeds.
			this.InitRectangles();
		}
		
		// ------------------------------------------------------------------------
		protected override void OnPaint(PaintEventArgs e)
		{
			Rectangle rect = this.ClientRectangle;
			// The width and height are shrunk by one because DrawRectangle draws one pixel past
			// the right and bottom edges. The inner frame is drawn 2 pixels inside the outer one.
			rect.Width  -= 1;
			rect.Height -= 1;
			e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, rect);
			rect.Inflate(-2, -2);
			e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, rect);
		}
		// ------------------------------------------------------------------------
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove (e);

			// One mouse move is skipped after m_SuppressResizeOnce is set, so a synthetic move
			// does not change the cursor or start a resize.
			if (m_SuppressResizeOnce)
			{
				m_SuppressResizeOnce = false;
				return;
			}

			Point point = new Point(e.X, e.Y);

			// With no button held, the mouse move only updates the cursor shape. With the left
			// button held, it goes to ResizeWindow, which does nothing in this class.
			if (e.Button == MouseButtons.None)
			{
				SetCursor(point);
				return;
			}

			if (e.Button != MouseButtons.Left)
				return;

			ResizeWindow();
		}
		// ------------------------------------------------------------------------
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown (e);

			if (e.Button != MouseButtons.Left)
				return;

			Point point = new Point(e.X, e.Y);

			// Screen coordinates are stored here so that resizing still works after the window
			// itself has moved.
			m_CurrentPoint = m_StartPoint = MousePosition;
			
			// Only the first matching strip is used. If the press hits no strip, m_Direction keeps
			// its previous value, which OnMouseUp sets back to None.
			if (m_WestRect.Contains(point))
				m_Direction = Direction.Left;
			else if (m_NorthRect.Contains(point))
				m_Direction = Direction.Top;
			else if (m_EastRect.Contains(point))
				m_Direction = Direction.Right;
			else if (m_SouthRect.Contains(point))
				m_Direction = Direction.Bottom;
		}
		// ------------------------------------------------------------------------
		protected override void OnMouseUp(MouseEventArgs e)
		{
			// The direction and cursor are reset before the base handler runs, so handlers of the
			// MouseUp event already see that no resize is in progress.
			m_Direction = Direction.Unknown;
			this.Cursor = Cursors.Default;
			
			base.OnMouseUp (e);
		}
		// ------------------------------------------------------------------------
		protected override void WndProc(ref Message m)
		{
			base.WndProc (ref m);
		}
		#endregion	
	
		#region ResizeBorders
		// ------------------------------------------------------------------------
		protected internal virtual void SetCursor(Point pt)
		{
			if (m_WestRect.Contains(pt) || m_EastRect.Contains(pt))
				this.Cursor = Cursors.SizeWE;
			else if (m_SouthRect.Contains(pt) || m_NorthRect.Contains(pt))
				this.Cursor = Cursors.SizeNS;
			else
				this.Cursor = Cursors.Arrow;
		}
		// ------------------------------------------------------------------------
		protected internal virtual void ResizeWindow()
		{
		}
		// ------------------------------------------------------------------------
		internal void InitRectangles()
		{

			int borderWidth, borderHeight;
			borderWidth  = SystemInformation.FrameBorderSize.Width;
			borderHeight = SystemInformation.FrameBorderSize.Height;

			int width	= Width;
			int height	= Height;

			// The west and east strips leave out borderHeight at the top and bottom, so corners
			// fall into the north and south strips. For example, with a 4x4 frame border on a
			// 200x100 window, the west strip is (0,4,4,92) and the south strip is (0,96,200,4).
			m_WestRect	= new Rectangle(0,  borderHeight, borderWidth, height - 2*borderHeight);
			m_EastRect  = new Rectangle(width - borderWidth, borderHeight, borderWidth, height - 2*borderHeight);
			m_NorthRect = new Rectangle(0, 0 , width, borderHeight);
			m_SouthRect = new Rectangle(0, height - borderHeight , width, borderHeight);		
		}
		#endregion
	}
	// ************************************************************************
	/// <summary>
	/// A <see cref="T:Nevron.UI.WinForm.Controls.NContextMenu"/> class represents a flat, popup menu that can be shown
	/// on a screen location.
	/// </summary> 
	/// <example>
	/// <para>The following code is of use in a form that contains an <see cref="T:Nevron.UI.WinForm.Controls.NContextMenu"/> object.</para>
	/// <code>
	/// private void button1_Click(object sender, System.EventArgs e)
	/// {
	///		nContextMenu1.PaletteMode = UsePaletteMode.Inherit;
	///		nContextMenu1.Show(this, button1.PointToClient(new Point(0,button1.Height+5)));
	/// }
	/// 
	/// private void nContextMenu1_CommandClick(object sender, Nevron.UI.WinForm.Controls.CommandEventArgs e)
	/// {
	///		MessageBox.Show (e.Command.Text);
	///		
	///		if (e.Command.Text == "Text Items")
	///			nContextMenu2.Show(this, button1.PointToClient(new Point(button1.Width,0)));	
	/// }
	/// </code>	
	/// </example>
	/// <seealso cref="T:Nevron.UI.WinForm.Controls.NMenuWindow"/>
	/// <seealso cref="T:Nevron.UI.WinForm.Controls.NMenuBar"/> 
	[ToolboxBitmap(typeof(NContextMenu),"Resources.ToolboxBitmaps.NContextMenu.bmp")]
	[LicenseProvider(typeof(NUIManager.NUIProvider))]
	[Designer(typeof(NContextMenuDesigner))]
	// ************************************************************************
	public class NContextMenu : Component
	{
		#region Constructor

		public NContextMenu()
		{
			// Validate control registration
			NUIManager.ValidateLicense(this.GetType(), Nevron.Utility.EditionType.Standard);

			// The component wraps a single menu window for its whole life. All command, image,
			// palette and option properties are forwarded to it, and Dispose releases it.
			m_Menu = new NPopupMenuWindow();
			
			m_Menu.CommandClick	+= new CommandEventHandler (OnCommandClick);
			// eat these events
			m_Menu.Closed += new EventHandler(OnMenuClosed);
		}
		// ------------------------------------------------------------------------
		///<summary>
		///Initializes the menu with the provided command bars manager
		///</summary>
		///<param name="manager">
		///Reference to the command bars manager
		///</param>
		public NContextMenu(NCommandBarsManager manager):this ()
		{
			this.m_Menu.m_CommandBarsManager = manager;
		}

		#endregion

		#region CommandClick Event
		private static readonly object EventCommandClick = new object();

		///<summary>
		///Fired when a command hosted by the NContextMenu is clicked.
		///</summary>
		[Description("Fired when a command hosted by the NContextMenu is clicked.")]
		[Category("Nevron.ContextMenu")]
		public event CommandEventHandler CommandClick
		{
			add    { Events.AddHandler(EventCommandClick, value); }
			remove { Events.RemoveHandler(EventCommandClick, value); }
		}
		#endregion
			
		#region Overrides
		protected override void Dispose(bool disposing)
		{
			if (disposing && m_Menu != null)
				m_Menu.Dispose();

			base.Dispose (disposing);
		}
		#endregion
	
		#region Show
		static bool s_InShow = false;
		///<summary>
		///Shows the context menu in a specified screen location.
		///</summary>
		///<param name="screenLocation">
		///The screen location (in screen coordinates) at which the menu should be shown.
		///</param>
		public virtual void Show(Point screenLocation)
		{
			// s_InShow is static, so while any context menu's Show call is still running, every
			// other Show call in the process returns without showing anything.
			if (s_InShow)
				return;
			s_InShow = true;
			// The resolved palette is copied into the renderer's palette just before showing, so
			// owner changes made since the last Show take effect.
			m_Menu.m_Renderer.m_Palette.Copy(this.GetPalette());

			m_Menu.Show(screenLocation);

			// This reset is not in a finally block; if m_Menu.Show throws, s_InShow stays true and
			// every later Show call returns early.
			s_InShow = false;
		}
		
		///<summary>
		///Shows the context menu in a specified screen location.
		///</summary>
		///<param name="owner">
		/// The owner of this menu. The <see cref="T:Nevron.UI.WinForm.Controls.INPaletteProvider"/> of the Owner
		/// is resolved (if it is a Control, its TopLevelControl is checked) and is used
		/// as the owner of the menu.
		///</param>
		///<param name="screenLocation">
		///The screen location (in screen coordinates) at which the menu should be shown.
		///</param>
		public virtual void Show(object owner, Point screenLocation)
		{
			// The owner is stored before Show so that GetPalette can find it.
			m_Menu.m_PaletteOwner = owner;
			Show(screenLocation);
		}
	
		internal object GetServiceInternal(Type t)
		{ 
			return GetService(t);
		}
		#endregion

		#region Events
		protected virtual void OnCommandClick(object sender, CommandEventArgs e)
		{
			// Handlers are raised with this component as the sender instead of the inner menu
			// window.
			CommandEventHandler eh = (CommandEventHandler)Events[EventCommandClick];
			if (eh != null)
				eh(this, e);
		}


		// ------------------------------------------------------------------------
		protected virtual void OnMenuClosed(object sender, EventArgs e)
		{
		}
		#endregion

		#region Properties

		#region Protected

		///<summary>
		///Used to determine the Palette of the context menu
		///</summary>
		///<returns>
		///The Palette to be used by the menu
		///</returns>
		protected virtual NPalette GetPalette()
		{
			// First check the owner
			if (m_Menu.m_PaletteOwner is INPaletteProvider)
				return ((INPaletteProvider)m_Menu.m_PaletteOwner).Palette;

			// Next check the m_CommandBarManager
			if (m_Menu.m_CommandBarsManager != null)
				return m_Menu.m_CommandBarsManager.m_Palette;

			// Fallback order is the owner's palette, then the command bars manager's palette, then
			// the global palette, so this always returns a palette.
			return NUIManager.m_Palette;
		}
		
		#endregion

		#region Public
		/// <summary>
		/// Gets the NCommandCollection containing the commands for the NContextMenu.
		/// </summary>
		[Category("Nevron.ContextMenu")]
		[Description("Gets the NCommandCollection for the NContextMenu.")]
		[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
		public NCommandCollection Commands
		{
			get 
			{
				return m_Menu.m_Commands;
			}
		}
		// ------------------------------------------------------------------------
		/// <summary>
		/// Gets the ImageList for the NContextMenu.
		/// </summary>
		[DefaultValue(null)]
		[Category("Nevron.ContextMenu")]
		[Description("Gets or sets the ImageList for the NContextMenu.")]
		public ImageList ImageList
		{
			get
			{
				return m_Menu.ImageList;
			}
			set
			{
				m_Menu.ImageList = value;
			}
		}
		// ------------------------------------------------------------------------
		[Description("Gets or sets the NPalette used to render the NContextMenu.")]
		[Category("Nevron.ContextMenu")]
		public NPalette Palette
		{
			get
			{
				return m_Menu.m_Renderer.m_Palette;
			}
			set
			{
				if (value == null)
				{
					// Null is rejected because the getter and PaletteInheritance read straight
					// through to the renderer's palette.
					throw new ArgumentException("You may not assign null as Palette.");
				}
				// The new palette takes over the current inheritance setting, so assigning a
				// palette does not reset PaletteInheritance.
				value.m_PaletteInheritance = m_Menu.m_Renderer.m_Palette.m_PaletteInheritance;
				m_Menu.m_Renderer.m_Palette = value;
			}
		}		
		// ------------------------------------------------------------------------
		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a higher level Palette
		/// change.
		/// </summary>
		[DefaultValue(PaletteInheritance.All)]
		[Category("Nevron.ContextMenu")]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				return m_Menu.m_Renderer.m_Palette.m_PaletteInheritance;
			}
			set
			{
				m_Menu.m_Renderer.m_Palette.m_PaletteInheritance = value;
			}
		}	
		// ------------------------------------------------------------------------
		[Nevron.Utility.NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
			return m_Menu.m_Renderer.m_Palette.ShouldSerialize();
		}
		
		#endregion

		#region Internal

		internal bool IsInDesigner
		{
			get
			{
				return this.DesignMode;
			}
		}

		#endregion

		#region Public
		/// <summary>
		/// MenuCustomizationOptions
		/// </summary>
		[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
		[Description("Gets or sets the customization options for the context menu.")]
		[Category("Nevron.ContextMenu")]
		public NMenuOptions MenuOptions
		{
			get
			{
				return this.m_Menu.m_MenuOptions;
			}
			set
			{
				if (value == null)
				{
					throw new System.ArgumentNullException("Menu Options");
				}
				m_Menu.m_MenuOptions = value;
			}
		}	
		#endregion // Public
		#endregion

		#region Fields

		protected internal NPopupMenuWindow m_Menu;

		#endregion
	}
	// ************************************************************************
	internal class NSystemMenu : NContextMenu
	{
		#region Fields

		[NonSerialized]
		internal NMdiChildHost m_Manager;

		#endregion

		#region CommandId

		internal enum CommandId
		{
			Restore = 0,
			Move = 1,
			Size = 2,
			Minimize = 3,
			Maximize = 4,
			NextWindow = 5,
			PrevWindow = 6,
			Close = 7
		}

		#endregion

		#region Constructor

		internal NSystemMenu()
		{
			this.InitializeCommands();
		}
		
		#endregion
		
		#region Methods

		protected override void OnCommandClick(object sender, CommandEventArgs e)
		{
			// The command runs before CommandClick subscribers are notified.
			this.ExecuteCommand(e.Command);

			base.OnCommandClick (sender, e);
		}
		// ------------------------------------------------------------------------
		public override void Show(Point pt)
		{
			// Enabled states are refreshed on every Show because the active child's window state
			// may have changed since the last one.
			this.RefreshCommands();

			// set the Owner property so that the menu picks a Palette
			m_Menu.m_PaletteOwner = m_Manager.FindForm();

			base.Show (pt);
		}
		// ------------------------------------------------------------------------
		
		internal void InitializeCommands()
		{
			NCommand cmd = new NCommand();
			cmd.m_Properties.m_sText = "&Restore";
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.Restore;
			m_Menu.m_Commands.Add(cmd);

			cmd = new NCommand();
			cmd.m_Properties.m_sText = "&Move";
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.Move;
			m_Menu.m_Commands.Add(cmd);

			cmd = new NCommand();
			cmd.m_Properties.m_sText = "&Size";
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.Size;
			m_Menu.m_Commands.Add(cmd);

			cmd = new NCommand();
			cmd.m_Properties.m_sText = "Mi&nimize";
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.Minimize;
			m_Menu.m_Commands.Add(cmd);
		
			cmd = new NCommand();
			cmd.m_Properties.m_sText = "Ma&ximize";
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.Maximize;
			m_Menu.m_Commands.Add(cmd);

			cmd = new NCommand();
			cmd.m_Properties.m_sText = "Next &Window";
			// m_bItemStartGroup starts a new group, setting the window-cycling commands and Close
			// apart from the state commands.
			cmd.m_Properties.m_bItemStartGroup = true;
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.NextWindow;
			m_Menu.m_Commands.Add(cmd);
			
			cmd = new NCommand();
			cmd.m_Properties.m_sText = "&Previous Window";
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.PrevWindow;
			m_Menu.m_Commands.Add(cmd);

			cmd = new NCommand();
			cmd.m_Properties.m_sText = "&Close";
			cmd.m_Properties.m_bItemStartGroup = true;
			cmd.m_Properties.m_uiIdentifier =  (int)CommandId.Close;
			m_Menu.m_Commands.Add(cmd);
		}
		// ------------------------------------------------------------------------
		internal void RefreshCommands()
		{
			NMdiChild mc = m_Manager.ActiveChild;
			// With no active child, the commands keep the enabled states from the last refresh.
			if (mc == null)
				return;

			int count = m_Menu.m_Commands.Count;
			int id;

			for (int i=0; i<count; i++)
			{
				NCommand cmd = m_Menu.m_Commands[i];
				id = cmd.m_Properties.m_uiIdentifier;
			
				switch (id)
				{
					case (int)CommandId.Restore :
						// Restore is enabled for minimized or maximized children, Move and Size
						// only for normal ones, and Minimize or Maximize only when the child is
						// not already in that state. Next, Previous and Close are never changed
						// here.
						cmd.m_bEnabled = (mc.m_State != FormWindowState.Normal);
						break;
									
					case (int)CommandId.Size :
					case (int)CommandId.Move : 
						cmd.m_bEnabled = (mc.m_State == FormWindowState.Normal);
						break;
					
					case (int)CommandId.Minimize :
						cmd.m_bEnabled = (mc.m_State != FormWindowState.Minimized);
						break;

					case (int)CommandId.Maximize :
						cmd.m_bEnabled = (mc.m_State != FormWindowState.Maximized);
						break;
				}
			}
		}
		// ------------------------------------------------------------------------
		internal void ExecuteCommand(NCommand comm)
		{
			// A system menu with no manager attached does nothing when a command is clicked.
			if (m_Manager == null)
				return;

			NMdiChild mc = m_Manager.ActiveChild;
			if (mc == null)
				return;

			int id = comm.m_Properties.m_uiIdentifier;
			switch (id)
			{
				case (int)CommandId.Restore :
					mc.OnRestored();
					break;
				
				case (int)CommandId.Minimize :
					mc.OnMinimized();
					break;

				case (int)CommandId.Maximize :
					mc.OnMaximized();
					break;
				
				case (int)CommandId.Close :
					mc.OnClosed();
					break;

				case (int)CommandId.Move : 
					// Move and Size are posted as WM_SYSCOMMAND so the window system runs its own
					// keyboard or mouse move and size mode on the child once the menu has closed.
					Nevron.Utility.NUser32.PostMessage(mc.Handle, (int)Nevron.Utility.WindowMessages.WM_SYSCOMMAND, (IntPtr) Nevron.Utility.SysCmd.SC_MOVE, IntPtr.Zero);
					break;

				case (int)CommandId.Size :
					Nevron.Utility.NUser32.PostMessage(mc.Handle, (int)Nevron.Utility.WindowMessages.WM_SYSCOMMAND, (IntPtr) Nevron.Utility.SysCmd.SC_SIZE, IntPtr.Zero);
					break;

				case (int)CommandId.NextWindow :					
					m_Manager.NextWindow(true);
					break;

				case (int)CommandId.PrevWindow :
					m_Manager.NextWindow(false);
					break;
				
				default :
					break;
			}
		}
		#endregion
	}
	// ************************************************************************
	/// <summary>
	/// Represents a simple control that allows the user to select from a list
	/// of fonts. It Fills itself with font names on creation
	/// </summary>
	[LicenseProvider(typeof(NUIManager.NUIProvider))]
	public class NFontListBox : NListBox
	{
		#region Fields

		internal FontDisplayStyle m_DisplayStyle;
		internal int m_PrefferedWidth;

		#endregion

		#region Constructor
		/// <summary>
		/// Constructs the NFontListBox
		/// </summary>
		public NFontListBox()
		{		
			m_DisplayStyle = FontDisplayStyle.NameAndSample;
			// Sorted is set before Initialize fills the list, so font names are added in order.
			this.Sorted = true;
			Initialize();
		}

		#endregion

		#region Overrides

		protected override NListBoxRenderer CreateRendererCore()
		{
			return new NFontListBoxRenderer(this);
		}

		#endregion

		#region Public

		///<summary>
		///Adds the font names to the control, sets the item height to the max font height.
		///</summary>
		public virtual void Initialize()
		{
			int maxHeight = 0;

			this.BeginUpdate();
			
			NFontHelper.PopulateList(this.Items, m_DisplayStyle, this.Font, this.ItemHeight, out maxHeight, out m_PrefferedWidth);
			// The item height only ever grows, so it is large enough for the tallest font sample
			// and never smaller than the default height.
			this.ItemHeight = Math.Max(this.ItemHeight, maxHeight);

			this.EndUpdate();
		}

		#endregion

		#region Properties

		#region Public
		/// <summary>
		/// The ListBox's display style.
		/// </summary>
		public FontDisplayStyle DisplayStyle
		{
			get
			{
				return m_DisplayStyle;
			}
			set
			{
				if(m_DisplayStyle == value)
					return;

				m_DisplayStyle = value;
				// A change of style rebuilds the whole list, because the sample height and
				// preferred width depend on the style.
				this.Initialize();
				this.Invalidate(true);
			}
		}
		// ------------------------------------------------------------------------
		/// <summary>
		/// Contains an estimated width for this control.
		/// </summary>
		public int PrefferedWidth
		{
			get
			{
				return m_PrefferedWidth;
			}
		}	
		
		#endregion // Public
		#endregion // Properties

		#region HideAreas

		protected override bool ShouldSerializeItems()
		{
			// The items are rebuilt from the installed fonts on every construction, so they are
			// never written into designer code.
			return false;
		}
		
		#endregion
	}
	// ************************************************************************
	internal class NDropDownWindow : NPopupWindow
	{
		#region Fields

		internal NCommandComboBox m_Owner;
		#endregion

		#region Constructors
		internal NDropDownWindow(NCommandComboBox owner)
		{
			m_Owner = owner;
		}
		
		#endregion

		#region FilterMessage

		protected override int WndProcPreview(int code, IntPtr wparam, ref Nevron.Utility.NWin32.CWPSTRUCT cwp)
		{
			switch(cwp.msg)
			{
				case (int)Nevron.Utility.WindowMessages.WM_ACTIVATEAPP:
					// Switching to another application cancels the drop-down, so the popup loop
					// does not stay open behind another app.
					m_Owner.m_Cancelled = true;
					m_Owner.ExitLoop();
					break;
			}
			return base.WndProcPreview (code, wparam, ref cwp);
		}

		// ------------------------------------------------------------------------
		public override bool PreFilterMessage(ref Message m)
		{
			// When the base filter returns false, that result is kept and none of the drop-down
			// handling below runs.
			if (!base.PreFilterMessage(ref m))
				return false;

			// Returning true here swallows this registered message id before any of the owner,
			// list or edit checks below run.
			if (m.Msg == 49307)
				return true;
			
			// Have to process this first, might contain a self message
			if (m.HWnd == m_Owner.Handle)
				return false;

			// Get the control intercepting the message
			//
			Control control = Control.FromHandle(m.HWnd);

			// Get the control's top level parent
			//
			Control topLevelParent = NControlHelper.GetTopLevelParent(control);

			// Test if the control belongs to the list box
			if (m.HWnd == m_Owner.m_List.Handle)
				return false;

			// Test if the message belongs to the list boxes scroll bar
			if (m_Owner.m_List.Parent != null && m.HWnd == m_Owner.m_List.Parent.Handle)
				return false;

			// Test if the message belongs to the edit control
			if (m_Owner.m_Edit != null && m.HWnd == m_Owner.m_Edit.Handle)
				return false;

			// Get out what message we received
			switch(m.Msg)
			{
				case (int)Nevron.Utility.WindowMessages.WM_MOUSEMOVE:
				case (int)Nevron.Utility.WindowMessages.WM_MOUSELEAVE:
					// Mouse movement and activation outside the drop-down are swallowed, so other
					// windows do not hover-highlight or take activation while it is open.
					return true;

				case (int)Nevron.Utility.WindowMessages.WM_ACTIVATE:
				case (int)Nevron.Utility.WindowMessages.WM_MOUSEACTIVATE:         
					return true;

				case (int)Nevron.Utility.WindowMessages.WM_NCLBUTTONDOWN:
				case (int)Nevron.Utility.WindowMessages.WM_NCRBUTTONDOWN:
				case (int)Nevron.Utility.WindowMessages.WM_LBUTTONDOWN:			
				case (int)Nevron.Utility.WindowMessages.WM_RBUTTONDOWN:
					// A click on any window outside the combo closes the drop-down. It only counts
					// as a cancel when the click lands outside an NMenuWindow, and only then is it
					// passed on instead of swallowed.
					m_Owner.m_Cancelled = !(topLevelParent is NMenuWindow);
					m_Owner.ExitLoop();
					return topLevelParent is NMenuWindow;

				case (int)Nevron.Utility.WindowMessages.WM_SYSKEYDOWN:
				case (int)Nevron.Utility.WindowMessages.WM_SYSCOMMAND:
					m_Owner.m_Cancelled = true;
					m_Owner.ExitLoop();
					// Alt keys and system commands close the drop-down as a cancel but are still
					// passed on, so the menu or window command still happens.
					return false;
			
				case (int)Nevron.Utility.WindowMessages.WM_MOUSEWHEEL:
					// transfer the message to the list box
					Nevron.Utility.NUser32.SendMessage(m_Owner.m_List.Handle, m.Msg, m.WParam, m.LParam);
					return true;
				
				case (int)Nevron.Utility.WindowMessages.WM_KEYDOWN:
					IntPtr interceptedKey = m.WParam;		

					switch (interceptedKey.ToInt32())
					{					
						case (int)Keys.Down :
						case (int)Keys.Up :
							m_Owner.OnVKArrow(m);
							return true;						

						case (int)Keys.Escape :
							m_Owner.OnVKEscape();
							return true;						

						case (int)Keys.Enter :
							m_Owner.OnVKReturn();
							return true;						

						default :
							// Every other key is swallowed while the drop-down is open, so typing
							// never reaches the focused window until the loop ends.
							return true;					
					}				
				default :
					return false;
			}		
		}
		
		#endregion
	}
}
