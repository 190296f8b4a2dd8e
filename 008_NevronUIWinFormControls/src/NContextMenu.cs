using System;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Nevron.UI.WinForm.Controls
{
	//	Class - NPopupMenuWindow
	[EditorBrowsable(EditorBrowsableState.Never)]
	[LicenseProvider(typeof(NLicenseProvider))]
	public class NPopupMenuWindow : NMenuWindow, INHookProvider
	{
		#region Fields

		[NonSerialized]
		internal NContextMenuHook m_Hook;
		[NonSerialized]
		internal object m_Caller;
		[NonSerialized]
		internal bool m_InLoop;

		#endregion

		#region Constructors and Finalizer

		public NPopupMenuWindow()
		{
			// The hook runs this menu's modal message loop.
			m_Hook = new NContextMenuHook(this);
		}

		public NPopupMenuWindow(
			NCommandBarsManager manager)
			: 
			base(manager)
		{
			m_parent = manager;
			m_Hook = new NContextMenuHook(this);
		}

		#endregion

		#region Base Overrides

		public override string ToString()
		{
			return "Nevron.ContextMenu";
		}

		protected internal override void OnCommandClick(CommandEventArgs args)
		{
			// Items that close the menu on click end the loop here as well before the base click
			// handling.
			if(args.m_command.m_Properties.m_bKeepContextMenuOpen)
				ExitLoop();
			
			base.OnCommandClick (args);
		}
		protected override void PerformDispose()
		{
			// Disposing during the loop ends it first, so the message loop and the Closed event
			// are not left pending.
			if(m_InLoop)
				ExitLoop();
			base.PerformDispose();
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override bool ShowTooltips
		{
			get
			{
				return m_ShowTooltips;
			}
			// The setter does nothing, so tooltips keep the value set by initialisation.
			set
			{
			}
		}
		#endregion

		#region Initialization
		protected override void PreInit()
		{
			base.PreInit();
			m_bShowAlways = true;
		}
		#endregion

		#region Set Style
		public override void Show(Point pt)
		{
			foreach(NCommand comm in m_items)
				ApplyStyle(comm);

			Control win = m_Caller as Control;
			if(win == null)
				win = this;

			// The working area of the caller's screen limits where the menu may go; with no caller
			// the menu's own screen is used.
			NMenuWindow.s_WorkingArea = Screen.GetWorkingArea(win);
			
			base.Show(pt);
			// The loop is entered after showing and blocks until ExitLoop.
			EnterLoop();
		}
		#endregion

		#region Closed Event
		private static readonly object s_eventClosed = new object();

		/// <summary>
		/// Occurs when the context menu is closed.
		/// </summary>
		public event EventHandler Closed
		{
			add
			{	
				Events.AddHandler(s_eventClosed, value);
			}
			remove
			{
				Events.RemoveHandler(s_eventClosed, value);
			}
		}
		#endregion

		#region INHookProvider Members
		/// <summary>
		/// Gets the hook of the menu loop.
		/// </summary>
		[Browsable(false)]
		public INHook Hook
		{
			get
			{
				return m_Hook;
			}
		}
		/// <summary>
		/// Gets a value indicating whether the context menu is displayed in a modal loop.
		/// </summary>
		[Browsable(false)]
		public bool LoopEntered
		{
			get
			{
				return m_InLoop;
			}
		}

		/// <summary>
		/// Shows the context menu in a modal loop.
		/// </summary>
		public virtual void EnterLoop()
		{
			if(m_bIsDisposed)
				return;

			// A second call during the loop returns at once, so loops never nest.
			if(m_InLoop)
				return;

			// Mouse capture is released first so the hook gets mouse input during the loop.
			Nevron.Utility.NUser32.ReleaseCapture();

			m_InLoop = true;

			// update the menu children
			foreach(Control c in Controls)
				UpdateChildControl(c);

			m_Hook.WndProcHook();
			m_Hook.BeginMessageLoop();
		}

		/// <summary>
		/// Closes the context menu and ends the modal loop in which it is running.
		/// </summary>
		public virtual void ExitLoop()
		{
			// A menu outside its loop is already closed, so repeated calls do nothing and Closed
			// is raised once.
			if(!m_InLoop)
				return;

			// cleanup scroll buttons
			if(m_ScrollUp != null)
			{
				m_ScrollUp.Dispose();
				m_ScrollUp = null;
			}

			if(m_ScrollDown != null)
			{
				m_ScrollDown.Dispose();
				m_ScrollDown = null;
			}

			// cleanup drop shadow
			if(m_Shadow != null)
			{
				m_Shadow.Dispose();
				m_Shadow = null;
			}
			
			// Zero is SW_HIDE.
			Nevron.Utility.NUser32.ShowWindow(this.Handle, 0);
			m_Caller = null;

			NCommand pComm = m_items[CommandState.DroppedDown];
			if(pComm != null)
				ClearDropped(pComm);

			NCommand pCommMove = m_items[CommandState.Hovered];
			if(pCommMove != null)
				ClearHovered(pCommMove);

			m_bShowing = false;
			m_bPopped = false;
			// The flag clears before the loop ends, so handlers run with LoopEntered false and may
			// show the menu again.
			m_InLoop = false;
			m_Hook.EndMessageLoop();

			EventHandler closed = Events[s_eventClosed] as EventHandler;
			if(closed != null)
				closed(this, EventArgs.Empty);
		}
		#endregion
	}
}
