namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Drawing;
	using System.Collections;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Windows.Forms;

	using Nevron.Utility;

	/// <summary>
	/// Encapsulates all the commands contexts, ranges and images of the command user interface.
	/// </summary>
	/// <remarks>
	/// Drop the NCommandBarsManager on a "Windows Form" and add some NDockingToolbar's to it.
	/// Then populate the Toolbar user interface with items and do the formatting as wanted.
	/// 
	/// To use the manager, follow these steps:
	/// <list type="numbered">
	///  <item>
	///   <description>Drop an NCommandBarsManager on your form and set its ParentControl property
	///   to your form.</description>
	///  </item>
	///  <item>
	///   <description>Drop NDockingToolbars on your form and assign them to the Toolbars collection
	///   of the manager.</description>
	///  </item>
	///  <item>
	///   <description>Populate the toolbars with menus, buttons, combo boxes and labels and  
	///   lay them out on the toolbar.</description>
	///  </item>
	///  <item>
	///   <description>Prepare an ImageList with images and assign it to the manager's ImageList
	///   for the command contexts that do not provide their own images.</description>
	///  </item>
	/// </list>
	/// </remarks>
	/// <seealso cref="NCommandBarsEditorConfig"/>
	[DefaultProperty("ImageList")]
	[LicenseProviderAttribute(typeof(NCommandBarsManagerLicenseProvider))]
	[Designer(typeof(NCommandBarsManagerDesigner))]
	[ToolboxBitmap(typeof(NCommandBarsManager), "Resources.ToolboxBitmaps.NCommandBarsManager.bmp")]
	public partial class NCommandBarsManager :
		Component,
		INImageListProvider,
		INPaletteProvider,
		INShortcutProvider,
		INSerializable,
		INKeyboardListener,
		ISupportInitialize
	{ 
		[NonSerialized]
		internal ArrayList m_arrDocks;
		
		[NonSerialized]
		internal NDockingToolbarCollection m_arrToolbars;
		
		[NonSerialized]
		internal NCommandManager m_CommandManager;
		
		[NonSerialized]
		internal ImageList m_oImageList;
		
		[NonSerialized]
		internal NImageListCollection m_arrImageLists;

		internal NCommandBarsEditorConfig m_EditorConfig;
		
		internal NShortcut m_Shortcut;
		
		internal NPalette m_Palette;
		
		internal int m_mnemonicCount;
		
		internal int m_hiddenCount;
		
		internal bool m_bAlwaysExpandMenus;
		
		internal bool m_bAllowCustomize;
		
		[NonSerialized]
		internal bool m_bLoaded;
		
		[NonSerialized]
		internal bool m_bInDesignMode;

		[NonSerialized]
		internal bool m_bEditing;

		[NonSerialized]
		internal bool m_bDisposing;

		[NonSerialized]
		internal bool m_bDeserializieng;

		[NonSerialized]
		internal bool m_bInitialized;

		[NonSerialized]
		internal bool m_bDesignerLoaded;

		[NonSerialized]
		internal ScrollableControl m_ParentControl;

		[NonSerialized]
		internal NKeyboardHooker m_KeyboardHooker;

		[NonSerialized]
		internal EditorForm m_Form;

		[NonSerialized]
		internal NCommand m_oCurrentCommand;

		internal static bool s_bCustomizing;
		
		#region Events
		private static readonly object EVENT_COMMAND_CONTEXT_EXECUTING = new object ();
		private static readonly object EVENT_COMMAND_CONTEXT_EXECUTED = new object ();
		private static readonly object EVENT_COMMAND_CLICKED = new object ();
		private static readonly object EVENT_COMMAND_POPUP = new object ();
		private static readonly object EVENT_QUERY_UI_STATE = new object ();
		private static readonly object EVENT_PREVIEW_KEY = new object ();

		/// <summary>
		/// Fired when a command's context is about to be executed
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Notifies that a command, sharing the specified context is abound to be executed. "
			+ "This event is useful if you want to prevent a command from being executed under certain conditions.")]
		public event CommandContextCancelEventHandler CommandContextExecuting
		{
			add 
			{
				Events.AddHandler(EVENT_COMMAND_CONTEXT_EXECUTING, value); 
			}
			remove
			{
				Events.RemoveHandler(EVENT_COMMAND_CONTEXT_EXECUTING, value); 
			}
		}
		
		/// <summary>
		/// Fired when a command's context has been executed
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Notifies that a command, sharing the specified context has been executed.")]
		public event CommandContextEventHandler CommandContextExecuted
		{
			add 
			{
				Events.AddHandler(EVENT_COMMAND_CONTEXT_EXECUTED, value); 
			}
			remove
			{
				Events.RemoveHandler(EVENT_COMMAND_CONTEXT_EXECUTED, value); 
			}
		}

		/// <summary>
		/// Fired when a command is clicked
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Notifies that a command has been clicked.")]
		public event CommandEventHandler CommandClicked
		{
			add 
			{
				Events.AddHandler(EVENT_COMMAND_CLICKED, value); 
			}
			remove
			{
				Events.RemoveHandler(EVENT_COMMAND_CLICKED, value); 
			}
		}

		/// <summary>
		/// Fired when a command is popped up.
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Notifies that a command is about to show its context menu.")]
		public event CommandEventHandler CommandPopup
		{
			add 
			{
				Events.AddHandler(EVENT_COMMAND_POPUP, value); 
			}
			remove
			{
				Events.RemoveHandler(EVENT_COMMAND_POPUP, value); 
			}
		}
		
		/// <summary>
		/// Fired when the command is about to paint itself.
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Fired just before the command is painted. "
			+ "Use this event if you want to dynamically update the command's state.")]
		public event QueryCommandUIStateEventHandler QueryCommandUIState
		{
			add 
			{
				Events.AddHandler(EVENT_QUERY_UI_STATE, value); 
			}
			remove
			{
				Events.RemoveHandler(EVENT_QUERY_UI_STATE, value); 
			}
		}
		#endregion

		#region Construction

		/// <summary>
		/// This constructor is needed when using the manager on a Form.
		/// </summary>
		/// <param name="parent">The concrete ContainerControl this manager will be initialized for.</param>
		public NCommandBarsManager (ContainerControl parent)
		{
			InitDefault ();

			ParentControl = parent;
		}

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NCommandBarsManager ()
		{
			this.InitDefault ();
		}

		/// <summary>
		/// The constructor that should be used when you are using the control with 
		/// a "Windows Application" project.
		/// </summary>
		/// <param name="container">The container of the control.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public NCommandBarsManager (IContainer container) 
		{
			this.InitDefault ();

			container.Add (this);
		}

		#endregion

		#region Public methods
		/// <summary>
		/// Shows the customization editor.
		/// </summary>
		public void ShowEditor ()
		{
			// The editor opens only once: Customizing is static, so an editor opened by any
			// manager blocks this one. It also needs a parent control and customizing must be
			// allowed.
			if (Customizing || m_ParentControl == null || !m_bAllowCustomize)
			{
				return;
			}

			Form form = m_ParentControl.FindForm ();
			// At run time the editor needs a form to own it. At design time it opens without an
			// owner.
			if (form == null && !m_bInDesignMode)
			{
				return;
			}

			s_bCustomizing = true;
			m_Form = new EditorForm (this);

			if (m_bInDesignMode)
			{
				// At design time the third tab page of the editor is removed. The tab order is
				// defined by EditorForm.
				m_Form.tabControl.TabPages.RemoveAt (2);
			}
			else
			{
				m_Form.checkBoxCommands.Visible = m_EditorConfig.HasKeyboardButton;
				m_Form.checkBoxToolbars.Visible = m_EditorConfig.HasPaletteButton;
				m_Form.checkBoxMenus.Visible = m_EditorConfig.HasMenuOptionsButton;
			}

			// Every toolbar accepts drops while customizing, and any active menu loop is left so
			// the toolbars are idle when the editor opens.
			foreach (NToolbar oToolbar in m_arrToolbars)
			{
				oToolbar.AllowDrop = true;
				if (oToolbar.m_bInLoop)
				{
					oToolbar.ExitLoop ();
				}
			}
			
			m_Form.Owner = form;
			m_Form.Show ();
			
			m_bEditing = true;

			// The window procedure hook is always installed. The message filter is added only at
			// run time.
			m_KeyboardHooker.WndProcHook ();
			if (!m_bInDesignMode)
			{
				m_KeyboardHooker.AddFilter ();
			}
		}

		/// <summary>
		/// Gets a dock that has the specified Dock attribute.
		/// </summary>
		/// <param name="style"></param>
		/// <returns></returns>
		public NToolbarDock GetDock (DockStyle style)
		{
			NToolbarDock dock;
			for (int i = 0; i < m_arrDocks.Count; i++)
			{
				dock = m_arrDocks[i] as NToolbarDock;
				if (dock.Dock == style)
				{
					return dock;
				}
			}

			return null;
		}

		/// <summary>
		/// Gets all children which we want to check when processing mnemonics.
		/// Adds them to an ArrayList.
		/// </summary>
		/// <returns>ArrayList, containing the NCommandBarsManager children.</returns>
		public ArrayList GetShortcutProviders ()
		{
			ArrayList arrProviders = new ArrayList();
			arrProviders.AddRange(m_arrToolbars);
			// The order is toolbars, then contexts, then all commands.
			arrProviders.AddRange(m_CommandManager.m_arrContexts);
			arrProviders.AddRange(m_CommandManager.GetAllCommands());
			
			return arrProviders;
		}

		/// <summary>
		/// Refreshes every toolbar contained in the collection. This is normally called by the 
		/// toolbar's handlers whenever something in the toolbar changes.
		/// </summary>
		public virtual void Refresh ()
		{
			int cnt = m_arrToolbars.Count;
			NDockingToolbar toolbar;
			for (int i = 0; i < cnt; i++)
			{
				toolbar = m_arrToolbars[i];
				// Docked toolbars are refreshed through their dock in the second loop. Floating
				// toolbars are refreshed through their floating window when they have one.
				if (!toolbar.m_bInCustomizeMode &&
					toolbar.m_DockStyle == DockStyle.None)
				{
					//refresh the floated toolbars
					if (toolbar.Parent == null)
					{
						toolbar.Refresh ();
					}
					else
					{
						toolbar.Parent.Refresh ();
					}
				}
			}

			cnt = m_arrDocks.Count;
			for (int i = 0; i < cnt; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				dock.Refresh ();
			}
		}

		/// <summary>
		/// Refreshes the toolbars that are dirty. This is much more optimized than
		/// the <see cref='Refresh'/> method.
		/// </summary>
		public virtual void SmartRefresh ()
		{
			int cnt = m_arrToolbars.Count;
			NDockingToolbar toolbar;

			for (int i = 0; i < cnt; i++)
			{
				toolbar = m_arrToolbars[i];

				if (toolbar.Visible && !toolbar.m_bInCustomizeMode)
				{
					toolbar.SmartRefresh ();
				}
			}
		}

		/// <summary>
		/// Resets the manager back to it's initial state.
		/// </summary>
		public virtual void Reset ()
		{
			Clear ();
		}

		/// <summary>
		/// Clears the manager.
		/// </summary>
		public virtual void Clear ()
		{
			// The bars are hidden during the clear so the partial state is not painted. Show
			// reverses this only if no outer Hide is still pending.
			Hide ();

			m_arrToolbars.Clear ();

			if (m_arrImageLists != null)
			{
				m_arrImageLists.Clear ();
			}
			
			m_CommandManager.m_arrContexts.Clear ();
			m_CommandManager.m_arrRanges.Clear ();
			
			Show ();
		}

		/// <summary>
		/// Relayout all dock windows.
		/// </summary>
		public virtual void LayoutDocks ()
		{
			if (m_ParentControl == null)
			{
				return;
			}

			// BeginUpdate and EndUpdate are called only when the parent has a window handle, and
			// the two checks must stay paired. EndUpdate passes true so the parent is repainted
			// afterwards.
			if (m_ParentControl.IsHandleCreated)
			{
				NControlHelper.BeginUpdate (m_ParentControl);
			}
			
			int cnt = m_arrDocks.Count;
			for (int i = 0; i < cnt; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				dock.UpdateRows (false);
			}
			
			if (m_ParentControl.IsHandleCreated)
			{
				NControlHelper.EndUpdate (m_ParentControl, true);
			}
		}
		#endregion

		#region Public virtual methods
		/// <summary>
		/// Suspends the painting of the docks and the floating toolbars.
		/// </summary>
		public virtual void BeginUpdate ()
		{
			//suspend the docks
			int cnt = m_arrDocks.Count;
			for (int i = 0; i < cnt; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				if (dock.IsHandleCreated)
				{
					NControlHelper.BeginUpdate (dock);
				}
			}
			
			//suspend the floating toolbars
			cnt = m_arrToolbars.Count;
			for (int i = 0; i < cnt; i++)
			{
				NDockingToolbar toolbar = m_arrToolbars[i];
				// Floating toolbars are suspended through their parent, which is their floating
				// window.
				if (toolbar.m_DockStyle == DockStyle.None && 
					toolbar.IsHandleCreated)
				{
					NControlHelper.BeginUpdate (toolbar.Parent);
				}
			}
		}
		
		/// <summary>
		/// Resumes the painting of the docks and the floating toolbars and 
		/// optionally refreshes the NCommandBarsManager.
		/// </summary>
		public virtual void EndUpdate (bool refresh)
		{ 
			//enable the docking toolbars
			int cnt = m_arrDocks.Count;
			for (int i = 0; i < cnt; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				// Here EndUpdate runs for every dock, with no check on IsHandleCreated, unlike in
				// BeginUpdate.
				NControlHelper.EndUpdate (dock, false);
			}
			
			//enable the floating toolbars
			cnt = m_arrToolbars.Count;
			for (int i = 0; i < cnt; i++)
			{
				NDockingToolbar toolbar = m_arrToolbars[i];
				if (toolbar.m_DockStyle == DockStyle.None)
				{
					NControlHelper.EndUpdate (toolbar.Parent, false);
				}
			}

			if (refresh)
			{
				this.Refresh ();
			}
		}

		/// <summary>
		/// Suspends the layout of all docks.
		/// </summary>
		public virtual void SuspendDocksLayout ()
		{
			int cnt = m_arrDocks.Count;
			for (int i = 0; i < cnt; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				dock.m_iSuspendCount++;
			}
		}

		/// <summary>
		/// Resumes the layout of all docks.
		/// </summary>
		/// <param name="performLayout"></param>
		public virtual void ResumeDocksLayout (bool performLayout)
		{
			int cnt = m_arrDocks.Count;
			for (int i = 0; i < cnt; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				// This has to balance the increment in SuspendDocksLayout. Calling it without a
				// matching suspend lets the counter go below its starting value.
				dock.m_iSuspendCount--;
				dock.UnmarkAll ();
				
				if (performLayout)
				{
					dock.UpdateRows (false);
				}
			}
		}

		/// <summary>
		/// Shows all toolbars.
		/// </summary>
		public virtual void Show ()
		{
			if (m_ParentControl == null)
			{
				return;
			}

			// Show undoes one Hide: the docks and floating frames become visible again only when
			// the hidden count drops back to zero. The count is clamped so that an unmatched Show
			// cannot drive it below zero and make a later Hide a no-op.
			--m_hiddenCount;
			m_hiddenCount = System.Math.Max (0, m_hiddenCount);
			if (m_hiddenCount > 0)
			{
				return;
			}

			m_ParentControl.SuspendLayout ();

			foreach (NToolbarDock tbDock in m_arrDocks)
			{
				tbDock.Visible = true;
			}

			foreach (NDockingToolbar oToolbar in m_arrToolbars)
			{
				if (oToolbar.m_DockStyle == DockStyle.None)
				{
					oToolbar.Parent.Visible = true;
				}
			}

			m_ParentControl.ResumeLayout (true);
		}

		/// <summary>
		/// Hides all toolbars.
		/// </summary>
		public virtual void Hide ()
		{
			if (m_ParentControl == null)
			{
				return;
			}

			// Hide calls nest. Only the first call (count going from 0 to 1) hides anything, so
			// Hide, Hide, Show leaves everything hidden until a second Show.
			++m_hiddenCount;
			if (m_hiddenCount > 1)
			{
				return;
			}

			m_ParentControl.SuspendLayout ();

			foreach (NToolbarDock tbDock in m_arrDocks)
			{
				tbDock.Visible = false;
			}

			foreach (NDockingToolbar oToolbar in m_arrToolbars)
			{
				if (oToolbar.m_DockStyle == DockStyle.None)
				{
					oToolbar.Parent.Visible = false;
				}
			}

			m_ParentControl.ResumeLayout (true);
		}

		/// <summary>
		/// Disposes the manager.
		/// </summary>
		protected override void Dispose (bool disposing)
		{      
			this.m_bDisposing = true;

			if (disposing)        
			{   
				if (!NUIManager.ApplicationExitted)
				{
					NUIManager.UnregisterComponent (this);
				}

				NKeyboardManager.Instance.RemoveListener (this);

				// An open editor refers to this manager, so it is closed before the collections
				// are cleared.
				if (m_bEditing)
				{
					m_Form.Close ();
				}
				
				if (m_arrImageLists != null)
				{
					m_arrImageLists.Clear ();
				}

				// While the whole UI is unloading, the toolbars and docks are neither disposed nor
				// unregistered here.
				if (!NUIManager.ApplicationExitted)
				{
					m_arrToolbars.Dispose ();
					DisposeDocks ();
				}

				m_CommandManager.m_arrRanges.Clear();
				m_CommandManager.m_arrContexts.Dispose();
			}   

			base.Dispose (disposing);
		}

		/// <summary>
		/// Removes the docks from the parent control and disposes them.
		/// </summary>
		internal void DisposeDocks ()
		{
			// If the parent is already being disposed, its child controls go with it, so the docks
			// are left untouched.
			if (m_ParentControl != null && m_ParentControl.Disposing)
			{
				return;
			}
			// Remove the docks from the parent and dispose them
			int cnt = m_arrDocks.Count;
			for (int i = 0; i < cnt; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				if (m_ParentControl != null)
				{
					m_ParentControl.Controls.Remove (dock);
				}
				dock.Dispose ();
			}

			// Clear the docs
			m_arrDocks.Clear ();
		}
		#endregion

		#region Protected virtual methods

		/// <summary>
		/// Called when a command's state should be updated.
		/// </summary>
		protected internal virtual void OnQueryCommandUIState (ref NCommandUIState state)
		{
			QueryCommandUIStateEventHandler dQueryState = Events[EVENT_QUERY_UI_STATE]
				as QueryCommandUIStateEventHandler;
			
			if (dQueryState == null)
			{
				return;
			}
			
			QueryCommandUIStateEventArgs e 
				= new QueryCommandUIStateEventArgs (state.Command, state);
			
			dQueryState (this, e);
			// The handlers' changes are copied back into the caller's state, which is passed by
			// reference.
			state.Copy (e.UIState);
		}
		
		/// <summary>
		/// Fires the corresponding delegates.
		/// </summary>
		/// <param name="e"></param>
		/// <returns></returns>
		protected internal virtual bool OnCommandContextExecuting (CommandContextCancelEventArgs e)
		{
			CommandContextCancelEventHandler dExecuting = Events[EVENT_COMMAND_CONTEXT_EXECUTING] 
				as CommandContextCancelEventHandler;
			if (dExecuting != null)
			{
				dExecuting (this, e);
				// Handlers cancel execution by setting Cancel. With no handlers, execution always
				// proceeds.
				return !e.Cancel;
			}
			
			return true;	
		}
		
		/// <summary>
		/// Fires the corresponding delegates.
		/// </summary>
		/// <param name="e"></param>
		/// <returns></returns>
		protected internal virtual bool OnCommandContextExecuted (CommandContextEventArgs e)
		{
			CommandContextEventHandler dExecuted = Events[EVENT_COMMAND_CONTEXT_EXECUTED] 
				as CommandContextEventHandler;
			if (dExecuted != null)
			{
				dExecuted (this, e);
				// The result reports whether any handler was attached, not what the handlers did.
				return true;
			}
			
			return false;
		}

		/// <summary>
		/// Fires the corresponding delegates.
		/// </summary>
		/// <returns></returns>
		protected internal virtual bool OnCommandClicked (CommandEventArgs e)
		{
			CommandEventHandler dClick = Events[EVENT_COMMAND_CLICKED] as CommandEventHandler;
			if (dClick != null)
			{
				dClick (this, e);
				return true;
			}

			return false;
		}

		/// <summary>
		/// Fires the corresponding delegates.
		/// </summary>
		/// <returns></returns>
		protected internal virtual void OnCommandPopup (CommandEventArgs e)
		{
			CommandEventHandler dPopup = Events[EVENT_COMMAND_POPUP] as CommandEventHandler;
			if (dPopup != null)
			{
				dPopup (this, e);
			}
		}

		/// <summary>
		/// Processes the shortucst for the NCommandBarsManager's user interface and invokes
		/// the customization editor.
		/// </summary>
		/// <param name="e">The key event arguments.</param>
		/// <returns></returns>
		protected internal virtual bool OnShortcut (KeyEventArgs e)
		{
			//no shortcut or already editing
			if (m_Shortcut == null || m_bEditing)
			{
				return false;
			}
			
			//no shortcut match
			if (m_Shortcut.m_KeyCode != e.KeyCode || m_Shortcut.m_Modifiers != e.Modifiers)
			{
				return false;
			}

			ShowEditor ();
			return true;
		}

		/// <summary>
		/// Realizes all floating toolbars.
		/// </summary>
		protected internal virtual void RealizeFloatingToolbars ()
		{
			Point p = Point.Empty;

			//create windows for all floating toolbars
			int cnt = m_arrToolbars.Count;
			for (int i = 0; i < cnt; ++i)
			{
				NDockingToolbar toolbar = m_arrToolbars[i];
				if (toolbar.m_DockStyle == DockStyle.None)
				{
					// Each floating toolbar starts from the previous adjusted point, so every
					// successive toolbar is offset again by the dock sizes plus 10. This cascades
					// the toolbars.
					p = AdjustFloatingPoint (p);
					// The dock style is set to Top before MakeFloating, and FloatToolbar does the
					// same.
					toolbar.m_DockStyle = DockStyle.Top;
					toolbar.MakeFloating (p, false);
					// Visible is assigned to itself after MakeFloating.
					toolbar.Visible = toolbar.Visible;
				}
			}
		}

		/// <summary>
		/// Places the toolbars when the manager is loaded.
		/// </summary>
		protected internal virtual void OnLoad ()
		{
			// The load runs only once. The docked toolbars are placed before the floating ones are
			// given their windows.
			if (m_bLoaded)
			{
				return;
			}

			m_bLoaded = true;

			//place the initial toolbars
			RestoreDockedToolbars ();

			//restore the floating toolbars
			this.RealizeFloatingToolbars();
		}
		#endregion

		#region Internal methods

		/// <summary>
		/// Used while moving a floating toolbar over the form.
		/// </summary>
		/// <returns></returns>
		internal NToolbarDock GetDockAtPoint ()
		{
			NToolbarDock dock;
			Rectangle rect;

			for (int i = 0; i < m_arrDocks.Count; i++)
			{
				dock = m_arrDocks[i] as NToolbarDock;
				if (dock.Visible)
				{
					rect = dock.Parent.RectangleToScreen (dock.Bounds);
					rect.Inflate (dock.m_iSnapSize, dock.m_iSnapSize);
					if (rect.Contains (Control.MousePosition))
					{
						return dock;
					}
				}
			}

			return null;
		}

		/// <summary>
		/// Shows or hides the dock with the specified style. The toolbars of a hidden dock are floated.
		/// </summary>
		internal void SetDockVisible (DockStyle style, bool visible)
		{
			if (m_ParentControl == null)
			{
				return;
			}

			// GetDock returns null when no dock has this style, and dock is used without a check.
			// CreateDocks adds one dock for each of Left, Right, Top and Bottom.
			NToolbarDock dock = GetDock (style);
			if (!visible)
			{
				//float the toolbars of the hidden dock
				int cnt = dock.Controls.Count;
				// This iterates in reverse because MakeFloating can remove the toolbar from
				// dock.Controls, which would shift the later indices.
				for (int i = cnt - 1; i >= 0; i--)
				{
					NDockingToolbar toolbar = dock.Controls[i] as NDockingToolbar;
					Point p = dock.PointToScreen (toolbar.Location);
					toolbar.MakeFloating (p, false);
				}
			}

			dock.UpdateRows (false);
			dock.Visible = visible;
		}

		/// <summary>
		/// Makes the toolbar floating near the specified point.
		/// </summary>
		internal void FloatToolbar (NDockingToolbar tb, Point pt)
		{
			tb.m_DockStyle = DockStyle.Top;
			Point p = AdjustFloatingPoint (pt);
			tb.MakeFloating (p, false);
			tb.Visible = tb.Visible;
		}

		/// <summary>
		/// Initializes the manager with default values.
		/// </summary>
		internal void InitDefault ()
		{
			// The license is checked before any state is created.
			NUIManager.ValidateLicense (this.GetType(), EditionType.Professional);

			m_arrImageLists = new NImageListCollection ();
			m_arrDocks = new ArrayList ();
			m_arrToolbars = new NDockingToolbarCollection (this);
			m_EditorConfig = new NCommandBarsEditorConfig ();

			this.CreateDocks ();
			
			m_Palette = new NUIPalette ();
			m_Palette.PaletteChanged += new PaletteChangeEventHandler (OnPaletteChanged);

			// This default must match the one in ShouldSerializeShortcut.
			m_Shortcut = new NShortcut (Keys.E, Keys.Control | Keys.Shift);
			
			m_CommandManager = new NCommandManager (this);
			
			m_KeyboardHooker = new NKeyboardHooker (this);

			m_bAlwaysExpandMenus = false;
			m_bAllowCustomize = true;
			m_mnemonicCount = 0;

			NUIManager.RegisterComponent (this);

			// The manager registers as a keyboard listener. Dispose removes it.
			NKeyboardManager.Instance.AddListener (this);
		}

		internal bool IsInDesignMode
		{
			get
			{
				 return this.DesignMode;
			}
		}

		/// <summary>
		/// Gets the specified service of the manager.
		/// </summary>
		/// <param name="type"></param>
		/// <returns></returns>
		internal object GetServiceInternal (Type type)
		{
			return this.GetService (type);
		}

		#region Windows docks

		internal void CreateDocks ()
		{
			//Manager toolbar for DockStyle.Left
			NToolbarDock tbDock;

			// The designer host is looked up for design-time creation. Both branches give each
			// dock this manager and a copy of the manager palette.
			IDesignerHost host = GetService(typeof (IDesignerHost)) as IDesignerHost;
			Type type = typeof (NToolbarDock);

			//NToolbarDock.DockLeft
			if (m_bInDesignMode)
			{
				tbDock = host.CreateComponent(type) as NToolbarDock;
				tbDock.m_CommandManager = this;
			}
			else
			{
				tbDock = new NToolbarDock (this);
			}

			m_arrDocks.Add (tbDock);
			tbDock.Dock = DockStyle.Left;
			tbDock.m_Renderer.m_Palette.Copy (m_Palette);
			
			//NToolbarDock.DockRight
			if (m_bInDesignMode)
			{
				tbDock = host.CreateComponent(type) as NToolbarDock;
				tbDock.m_CommandManager = this;
			}
			else
			{
				tbDock = new NToolbarDock(this);
			}

			
			m_arrDocks.Add (tbDock);
			tbDock.Dock = DockStyle.Right;
			tbDock.m_Renderer.m_Palette.Copy (m_Palette);

			//NToolbarDock.DockTop
			if (m_bInDesignMode)
			{
				tbDock = host.CreateComponent(type) as NToolbarDock;
				tbDock.m_CommandManager = this;
			}
			else
			{
				tbDock = new NToolbarDock (this);
			}
			
			m_arrDocks.Add (tbDock);
			tbDock.Dock = DockStyle.Top;
			tbDock.m_Renderer.m_Palette.Copy (m_Palette);

			//NToolbarDock.DockBottom
			if (m_bInDesignMode)
			{
				tbDock = host.CreateComponent(type) as NToolbarDock;
				tbDock.m_CommandManager = this;
			}
			else
			{
				tbDock = new NToolbarDock (this);
			}

			m_arrDocks.Add (tbDock);
			tbDock.Dock = DockStyle.Bottom;
			tbDock.m_Renderer.m_Palette.Copy (m_Palette);

			// Remember that the windows docks are intitialized
			m_bDesignerLoaded = true;
		}
		
		/// <summary>
		/// Sets the parent of the docks to m_ParentControl
		/// </summary>
		internal void SetParent ()
		{
			if (m_ParentControl != null && m_ParentControl.IsHandleCreated)
			{
				NControlHelper.BeginUpdate (m_ParentControl);
			}

			foreach (NToolbarDock oDock in m_arrDocks)
			{
				oDock.Parent = m_ParentControl;
				oDock.UpdateRows (false);
			}

			m_arrToolbars.AddFloatingToolbars (false);
			
			if (m_ParentControl != null && m_ParentControl.IsHandleCreated)
			{
				NControlHelper.EndUpdate (m_ParentControl, true);
			}
		}

		#endregion

		internal void AttachSiteHandler ()
		{
			if (DesignMode || m_ParentControl == null)
			{
				return;
			}

			// At design time the disposal of the parent control is not tracked.
			m_ParentControl.Disposed += new EventHandler (ControlSite_Disposed);
		}

		internal void DetachSiteHandler ()
		{
			if (DesignMode || m_ParentControl == null)
			{
				return;
			}

			m_ParentControl.Disposed -= new EventHandler (ControlSite_Disposed);
		}

		/// <summary>
		/// Sets the currently editable commands.
		/// </summary>
		/// <param name="comm"></param>
		internal void SetEditable (NCommand comm)
		{
			bool bDesignMode = this.DesignMode;
			// Selecting a different command first clears the old selection. If the new command
			// sits directly on a toolbar, any open submenus are closed as well.
			if (m_oCurrentCommand != null && m_oCurrentCommand != comm)
			{
				//undo the appearance of the current editable command
				ClearEditable ();

				if (comm.m_Parent is NToolbar)
				{
					ClearSubmenues (true);
				}
			}

			m_oCurrentCommand = comm;

			// At design time, or when the editor is not open, the command is only remembered and
			// not shown in the property grid.
			if (!m_bEditing || bDesignMode)
			{
				return;
			}
			
			if (m_Form == null)
			{
				return;
			}

			m_Form.propertyGrid.EditObject (comm);
		}
		
		/// <summary>
		/// Closes submenues as the mnemonic/hotkey input requires it.
		/// </summary>
		internal void ClearSubmenues (bool clearEditable)
		{
			//iterate the toolbars
			int cnt = m_arrToolbars.Count;
			for (int i = 0; i < cnt; ++i)
			{
				NToolbar tb = m_arrToolbars[i];
				if (tb.Commands == null)
				{
					// The first toolbar with no Commands ends the whole scan, so later toolbars
					// keep their dropped-down command, and clearEditable is not honoured in that
					// case.
					return;
				}

				//this command has been dropped, exit 
				NCommand command = tb.Commands[CommandState.DroppedDown];
				if (command != null)
				{
					tb.ClearDropped (command);
				}
			}

			if (clearEditable)
			{
				ClearEditable ();
			}
		}
		
		/// <summary>
		/// Deslects the currently selected command.
		/// </summary>
		internal void ClearEditable ()
		{
			if (m_oCurrentCommand == null)
			{
				return;
			}

			m_oCurrentCommand.m_bSelected = false;

			if (m_Form != null && !m_bInDesignMode)
			{
				m_Form.propertyGrid.EditObject (null);
			}

			// Undo the appearence of selected command. Make sure the parent is visible.
			NCommandParent parent = m_oCurrentCommand.m_Parent;
			if (parent == null)
			{
				return;
			}

			parent.Invalidate (m_oCurrentCommand.m_State.DisplayState, true);
			// The current command is reset only when it has a parent. With a null parent, the
			// deselected command remains m_oCurrentCommand.
			m_oCurrentCommand = null;
		}

		internal void SmartRefreshMenus ()
		{
			foreach (NToolbarDock dock in m_arrDocks)
			{
				// Events are suspended on each dock's renderer palette while it is overwritten
				// from the manager palette, so the copy does not raise a change notification per
				// value.
				dock.m_Renderer.m_Palette.SuspendEvents = true;
				dock.m_Renderer.m_Palette.Copy (m_Palette);
				dock.m_Renderer.m_Palette.SuspendEvents = false;

				dock.Invalidate (true);

				NUIManager.UpdateChildControls (dock, m_Palette);
			}
		}

		internal void RealizeCommandsPalette ()
		{
			m_CommandManager.RealizeCommandsPalette ();
			foreach (NToolbarDock dock in m_arrDocks)
			{
				dock.ApplyPalette (m_Palette);
			}

			for (int i = 0; i < m_arrToolbars.Count; i++)
			{
				NDockingToolbar toolbar = m_arrToolbars[i];
				if (toolbar.m_DockStyle == DockStyle.None)
				{
					toolbar.ApplyPalette (m_Palette);
				}
			}
		}

		/// <summary>
		/// Unmarks all docks.
		/// </summary>
		internal void UnmarkAll ()
		{
			int count = m_arrDocks.Count;

			for (int i = 0; i < count; i++)
			{
				NToolbarDock dock = (NToolbarDock)m_arrDocks[i];
				dock.UnmarkAll ();
			}
		}

		/// <summary>
		/// Removes a floating toolbar from the docking window.
		/// </summary>
		/// <param name="tb"></param>
		internal void RemoveToolbar (NDockingToolbar tb)
		{
			// During disposal the collections are being torn down, so individual removals are
			// ignored.
			if (m_bDisposing || m_arrToolbars.m_bDisposing)
			{
				return;
			}

			//remove from the collection
			if (m_arrToolbars.Contains (tb))
			{
				m_arrToolbars.Remove (tb);
			}
		}
		
		/// <summary>
		/// Restores the docked toolbars to their original dock positions.
		/// </summary>
		internal void RestoreDockedToolbars ()
		{
			int cnt = m_arrToolbars.Count;
			// The layout of all docks is suspended while the rows change and resumed with a layout
			// pass, so the docks are laid out once rather than once per toolbar.
			SuspendDocksLayout ();

			//restore the previous docked toolbars
			for (int i = 0; i < cnt; ++i)
			{
				NDockingToolbar toolbar = m_arrToolbars[i];
				// A row index of -1 means there is no saved row to restore.
				if (toolbar.m_DockStyle != DockStyle.None && 
					toolbar.m_oldRowIndex != -1)
				{
					toolbar.RowIndex = toolbar.m_oldRowIndex;
				}
			}

			ResumeDocksLayout (true);
		}

		/// <summary>
		/// Reapplies the dock style of all docked toolbars.
		/// </summary>
		internal void RestoreFloatingToolbars ()
		{
			int cnt = m_arrToolbars.Count;
			SuspendDocksLayout ();
			
			//restore the previous docked toolbars
			for (int i = 0; i < cnt; ++i)
			{
				NDockingToolbar toolbar = m_arrToolbars[i];
				if (toolbar.m_DockStyle != DockStyle.None)
				{
					toolbar.ChangeDockStyle (toolbar.m_DockStyle);
				}
			}
			
			ResumeDocksLayout (true);
		}

		/// <summary>
		/// Notifies the designer that the manager has changed.
		/// </summary>
		internal void NotifyComponentChanged ()
		{
			IComponentChangeService oService = (IComponentChangeService)GetService 
				(typeof (IComponentChangeService));
			
			if (oService == null)
			{
				return;
			}

			// A null member means that the whole component changed.
			oService.OnComponentChanged (this, null, null, null);
		}
		
		/// <summary>
		/// Event handler which is called when the parent control has been disposed.
		/// Recreates the docks.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ControlSite_Disposed (object sender, EventArgs e)
		{
			// The docks are recreated when the parent control is disposed, unless the manager
			// itself is being disposed or the docks were never created.
			if (!m_bDesignerLoaded || m_bDisposing)
			{
				return;
			}

			CreateDocks ();
		}

		/// <summary>
		/// Called when the palette is changed.
		/// </summary>
		/// <param name="Palette"></param>
		/// <param name="e"></param>
		private void OnPaletteChanged (NPalette Palette, PaletteChangeEventArgs e)
		{
			RealizeCommandsPalette ();
		}

		internal Point AdjustFloatingPoint (Point p)
		{
			if (m_ParentControl == null)
			{
				return Point.Empty;
			}

			Control parent = m_ParentControl.Parent;
			if (parent == null)
			{
				// A parent control with no parent of its own, such as a top-level form, returns
				// its own Location, which is then used as screen coordinates.
				return m_ParentControl.Location;
			}

			Rectangle parentRect = parent.RectangleToScreen (m_ParentControl.Bounds);

			// An empty point means that no start point was given, so the parent's screen origin is
			// used. The offset clears the left and top docks plus 10 pixels. For example, with a
			// parent at (100, 50), a left dock 24 wide and a top dock 26 high, the result is (134,
			// 86).
			Point z = p != Point.Empty ? p : parentRect.Location; 
			z.X += GetDock (DockStyle.Left).Width + 10;
			z.Y += GetDock (DockStyle.Top).Height + 10;

			return z;
		}
		#endregion

		#region Properties
		/// <summary>
		/// The ImageList used for CommandBars command contexts that DID NOT provide
		/// direct image objects.
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Gets or sets the ImageList to apply to all abjects managed by the manager.")]
		[DefaultValue(null)]
		[TypeConverter(typeof(ReferenceConverter))]
		public ImageList ImageList
		{
			get
			{
				return m_oImageList;
			}
			set
			{
				m_oImageList = value;

				// Contexts whose image list was set by hand keep it. Only the rest take the
				// manager's list.
				foreach (NCommandContext context in m_CommandManager.m_arrContexts)
				{
					if (!context.m_Properties.m_fManualSetImageList)
					{
						context.m_Properties.m_oImageList = value;
					}
				}
			}
		}

		/// <summary>
		/// Applies the given NPalette to all controls in the CommandBarsManager. 
		/// It will be initialized with the given values
		/// except for the NPalette property PaletteInheritance.Action property.
		/// </summary>
		/// <remarks>
		/// This function implments INPaletteProvider.ApplyPalette.
		/// </remarks>
		/// <param name="palette"></param>
		public void ApplyPalette (NPalette palette)
		{
			if (palette == null)
			{
				return;
			}

			m_CommandManager.RealizeCommandsPalette ();
			// Events are suspended around the copy so that OnPaletteChanged, and with it
			// RealizeCommandsPalette, does not run for each copied value.
			m_Palette.SuspendEvents = true;

			//assign the Properties to this objects palette
			m_Palette.Copy (palette);
			
			m_Palette.SuspendEvents = false;

			// When no parent control is set, the method returns here, so the docks and floating
			// toolbars are not repainted by this call; only the manager's own palette is updated.
			if (m_ParentControl == null)
			{
				return;
			}

			foreach (NToolbarDock dock in m_arrDocks)
			{
				dock.Palette.SuspendEvents = true;
				dock.ApplyPalette (palette);
				dock.Palette.SuspendEvents = false;
			}
			
			for (int i = 0; i < m_arrToolbars.Count; i++)
			{
				NDockingToolbar toolbar = m_arrToolbars[i];
				if (toolbar.m_DockStyle == DockStyle.None)
				{
					// This passes the manager's Palette property, not the palette argument. After
					// the copy above, the two hold the same values.
					toolbar.ApplyPalette (Palette);
				}
			}
		}

		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a higher level Palette change.
		/// </summary>
		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				return m_Palette.PaletteInheritance;
			}
			set
			{
				m_Palette.PaletteInheritance = value;
			}
		}

		/// <summary>
		/// Gets or sets the NPalette to be used for the entire framework.
		/// </summary>
		/// <remarks>
		/// This property implements INPaletteProvider.Palette.
		/// </remarks>
		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets the NPalette to be used for the entire framework.")]
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public NPalette Palette
		{
			get
			{
				return m_Palette;
			}
			set
			{
				// Null is rejected because many members use m_Palette without checking it.
				if (value == null)
				{
					throw new ArgumentException ("You may not assign null as a Palette!");
				}

				// The new palette takes over the current inheritance setting so that the setting
				// survives replacing the palette.
				value.PaletteInheritance = m_Palette.PaletteInheritance;

				m_Palette.PaletteChanged -= new PaletteChangeEventHandler (OnPaletteChanged);
				m_Palette = value;
				m_Palette.PaletteChanged += new PaletteChangeEventHandler (OnPaletteChanged);

				Refresh ();
			}
		}

		[NObfuscatorVisible(false)]
		bool ShouldSerializePalette ()
		{
			return m_Palette.ShouldSerialize ();
		}

		/// <summary>
		/// Gets or sets the keyboard shortcut combination used to trigger the "Customize" editor.
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Gets or sets the keyboard shortcut combination used to " 
			+ "trigger the \"Customize\" editor.")]
		public NShortcut Shortcut
		{
			get
			{ 
				return m_Shortcut; 
			}
			set
			{
				m_Shortcut = value;
			}
		}

		[NObfuscatorVisible(false)]
		bool ShouldSerializeShortcut ()
		{
			// The shortcut is serialized only when it differs from the default that InitDefault
			// sets (Ctrl+Shift+E). The rule is reached only when the shortcut is not null.
			if (m_Shortcut.m_KeyCode != Keys.E)
			{
				return true;
			}

			Keys modifiers = Keys.Control | Keys.Shift;
			if (m_Shortcut.m_Modifiers != modifiers)
			{
				return true;
			}

			return false;
		}
		
		/// <summary>
		/// Gets the description for the NCommandBarsManager.
		/// </summary>
		[Browsable (false)]
		public String Description
		{
			get
			{ 
				return "NCommandBars Manager";
			}
		}

		/// <summary>
		/// Serializes the Commands Manager.
		/// </summary>
		/// <returns></returns>
		/// <remarks>
		/// This function implements INSerializable.GetSerializationData().
		/// 
		/// This function uses the NCommandBarsManagerData class to accomplish the task.
		/// </remarks>
		public virtual NSerializationData GetSerializationData ()
		{
			NCommandBarsManagerData oData = new NCommandBarsManagerData();
			oData.Manager = this;

			return oData;
		}
		#endregion

		/// <summary>
		/// Processes the keyboard input before the active control does.
		/// </summary>
		/// <param name="e"></param>
		/// <param name="m"></param>
		/// <returns></returns>
		public bool OnKeyPreview (KeyEventArgs e, ref Message m)
		{
			// While the editor is open, or while any window holds mouse capture, keyboard preview
			// is skipped entirely.
			if (this.m_bEditing || Nevron.Utility.NUser32.GetCapture() != IntPtr.Zero)
			{
				return false;
			}

			if (m_ParentControl == null)
			{
				return false;
			}

			Control activeControl = NUIManager.GetActiveControl();
			// With no active control there is no window to route keys for.
			if (activeControl == null)
			{
				return false;
			}

			// Verify that the manager is active
			if (activeControl != m_ParentControl && 
				!activeControl.Contains(m_ParentControl))
			{
				return false;
			}

			KeyEventHandler dPreview = Events[EVENT_PREVIEW_KEY] as KeyEventHandler;

			// PreviewKey handlers run before any built-in handling. Setting Handled stops further
			// processing.
			if (dPreview != null)
			{
				dPreview (this, e);

				if (e.Handled)
				{
					return true;
				}
			}

			int iInput = (int)m.WParam;
			NMenuBar oMb = m_arrToolbars.GetMenu ();

			switch (m.Msg)
			{
				case NativeConstants.WM_KEYDOWN:

					m_bAlwaysExpandMenus = false;
					// Keys pressed without any modifier are left to the focused control and never
					// matched against shortcuts.
					if (Control.ModifierKeys == Keys.None)
					{
						break;
					}
					
					// Lookup order for shortcuts: first the editor shortcut, then the toolbars,
					// then the commands. The first match consumes the key.
					if (OnShortcut (e))
					{
						return true;
					}

					// Try processing this shortcut next
					if (m_arrToolbars.ProcessShortcut (e))
					{
						return true;
					}

					// Finally look for commands
					if (m_CommandManager.ProcessShortcut (e))
					{
						return true;
					}
					
					break;

				case NativeConstants.WM_SYSCHAR:
					
					m_bAlwaysExpandMenus = false;

					// Try processing the mnemonic first
					if (m_arrToolbars.ProcessMnemonic ((char)iInput))
					{
						return true;
					}

					//create a new keyeventargs
					e = new KeyEventArgs ((Keys)((int)m.WParam | (int)Control.ModifierKeys));

					// Unable to find a mnemonic. Now process the toolbars as if this was a shortcut
					if (OnShortcut (e))
					{
						return true;
					}

					// Try processing this shortcut next
					if (m_arrToolbars.ProcessShortcut (e))
					{
						return true;
					}

					// Finally look for commands
					if (m_CommandManager.ProcessShortcut (e))
					{
						return true;
					}
					
					break;

				case NativeConstants.WM_SYSKEYDOWN:

					if (oMb == null || !oMb.Visible)
					{
						break;
					}
					
					// Leave the menu loop if it is active.
					if (oMb.m_bInLoop)
					{
						oMb.ExitLoop ();
						m_bAlwaysExpandMenus = false;
						break;
					}

					// VK_MENU := 0x12
					if (m.WParam.ToInt32 () != 0x12)
					{
						++m_mnemonicCount;
					}
					
					if (m_mnemonicCount > 1)
					{
						m_bAlwaysExpandMenus = false;
						break;
					}

					m_bAlwaysExpandMenus = true;

					break;

				case NativeConstants.WM_SYSKEYUP:
					// The menu bar is entered on Alt release only if Alt was pressed and released
					// on its own: the flag set in WM_SYSKEYDOWN is still true, and Alt is no
					// longer among the modifiers.
					bool bIsMenuFirst = m_bAlwaysExpandMenus && 
						(e.Modifiers & Keys.Alt) == 0;
					
					// The counters are reset on every key release, so the next Alt press starts a
					// fresh sequence.
					m_mnemonicCount = 0;
					m_bAlwaysExpandMenus = false;

					//menu bar must be visible
					if (oMb == null || oMb.Commands.Count == 0 || !oMb.Visible)
					{
						break;
					}

					//is the menu expanded first?
					if (!bIsMenuFirst)
					{
						// Alt was used in a combination or with another key, so the message is
						// swallowed without opening the menu.
						return true;
					}

					m_bAlwaysExpandMenus = false;

					ArrayList list = oMb.Commands.GetCommands (CommandMeaning.Default, false);
					if (list.Count == 0)
					{
						return true;
					}

					// The first command returned by GetCommands is selected before entering the
					// loop, so keyboard navigation has a starting item.
					oMb.m_KeyboardTool.SelectCommand (list[0] as NCommand);
					oMb.EnterLoop ();

					return true;
			}
			
			return false;
		}

		/// <summary>
		/// Occurs before the control processes keyboard input.
		/// </summary>
		[Category("Nevron.CommandBarsManager")]
		[Description("Fired before the default processing of keyboard events occurs.")]
		public event KeyEventHandler PreviewKey
		{
			add
			{
				Events.AddHandler (EVENT_PREVIEW_KEY, value);
			}
			remove
			{
				Events.RemoveHandler (EVENT_PREVIEW_KEY, value);
			}
		}

		#region ISupportInitialize Members

		/// <summary>
		/// Signals that the initialization starts.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void BeginInit ()
		{
			m_bDeserializieng = true;
		}

		/// <summary>
		/// Signals that the initialization is complete.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void EndInit ()
		{
			m_bInitialized = true;
			m_bDeserializieng = false;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the command manager.
		/// </summary>
		[Browsable (false)]
		public NCommandManager CommandManager
		{
			get
			{
				return m_CommandManager;
			}
		}

		/// <summary>
		/// Gets or sets the customizable command bars editor configration object.
		/// </summary>
		[ DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
		  Browsable(false) ]
		public NCommandBarsEditorConfig EditorConfig
		{
			get
			{
				return m_EditorConfig;
			}
			set
			{
				if (value == null)
				{
					return;
				}

				m_EditorConfig = value;
			}
		}

		/// <summary>
		/// The collection of toolbars to be managed by the CommandBarsManager.
		/// </summary>
		/// <remarks>
		/// This collection only contains the toolbars you create. The 4 additional NToolbarDock 
		/// windows are added programatically to realize toolbar docking.
		/// </remarks>
		[ DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		  Browsable(false) ]
		[Category("Nevron.CommandBarsManager")]
		[Description("Gets the toolbar collection for the framework.")]
		public virtual NDockingToolbarCollection Toolbars
		{
			get
			{
				return m_arrToolbars;
			}
		}

		/// <summary>
		/// Gets or sets the parent control of the manager.
		/// </summary>
		/// <remarks>
		/// Set this property if you want to use the manager on a Form.
		/// </remarks>
		[DefaultValue(null)]
		[Category("Nevron.CommandBarsManager")]
		[Description("Gets or sets the control the docking framework will be on.")]
		[TypeConverter(typeof(ReferenceConverter))]
		public ScrollableControl ParentControl
		{
			get
			{
				return m_ParentControl;
			}
			set
			{
				if (value == m_ParentControl)
				{
					return;
				}

				// The handler is detached from the old parent before the field changes, so the old
				// parent no longer triggers dock recreation.
				DetachSiteHandler ();

				m_ParentControl = value;
				
				AttachSiteHandler ();

				// The docks move to the new parent, which may be null, and the floating toolbars
				// are added again.
				SetParent ();
			}
		}
		#endregion

		#region Resources

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the collection of command contexts for the framework.")]
		[Category("Nevron.CommandBarsManager")]
		public virtual NCommandContextCollection Contexts
		{
			get
			{
				return m_CommandManager.m_arrContexts;
			}
		}
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeContexts ()
		{
			return m_CommandManager.m_arrContexts.Count > 0;
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Nevron.CommandBarsManager")]
		[Description("Gets the collection of command context ranges for the framework.")]
		public virtual NRangeCollection Ranges
		{
			get
			{
				return m_CommandManager.m_arrRanges;
			}
		}
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeRanges ()
		{
			return m_CommandManager.m_arrRanges.Count > 0;
		}
		#endregion Resources

		#region CommandBars editor
		
		/// <summary>
		/// Gets or sets a value whether the manager can enter customizing mode.
		/// </summary>
		[ Category("Nevron.CommandBarsManager"), 
		  Description("Gets or sets a value whether the Manager can enter \"Customizing\" mode."),
		  DefaultValue(true)]
		public bool AllowCustomize
		{
			get
			{
				return m_bAllowCustomize;
			}
			set
			{
				m_bAllowCustomize = value;
			}
		}

		/// <summary>
		/// Indicates whether the parent control is in editing mode.
		/// </summary>
		[Browsable (false)]
		public static bool Customizing
		{
			get
			{
				return NCommandBarsManager.s_bCustomizing;
			}
		}

		#endregion

		#region ImageList providing methods

		/// <summary>
		/// Gets the image lists of the manager.
		/// </summary>
		[Browsable (false), 
		DesignerSerializationVisibility (DesignerSerializationVisibility.Hidden)]
		public NImageListCollection ImageLists
		{
			get
			{
				return this.m_arrImageLists;
			}
		}
		#endregion
	}
}
