using System;

using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Runtime.Remoting.Messaging;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.UI;
using Nevron.Utility;
using Nevron.UI.WinForm.Docking;
using Nevron.GraphicsCore;

namespace Nevron.UI.WinForm.Controls
{
	#region NMdiChildHost

	/// <summary>
	/// The NMdiChildHost manages a set of child windows.
	/// </summary>
	[ToolboxItem(false)]        
	[EditorBrowsable(EditorBrowsableState.Never)]
	[Browsable(false)]
	[LicenseProvider(typeof(l11IIIII))]
	public class NMdiChildHost : Control
	{
		#region Constructor
		public NMdiChildHost()
		{
			// Licence validation runs before any child control is created, so a failed check
			// leaves no document container behind.
			NUIManager.ValidateLicense(this.GetType(), EditionType.Premium);
			
			this.SetStyle(ControlStyles.ResizeRedraw, true);			
			
			// create the document container and add it as a control
			m_DocumentContainer = new NMdiClientArea();
			m_DocumentContainer.m_Frame = this;
			m_DocumentContainer.Dock = DockStyle.Fill;
			this.Controls.Add(m_DocumentContainer);

			// create the menu
			m_Menu = new NSystemMenu();
			m_Menu.m_Manager = this;
			// create the sticky manager
			m_StickyOptions = new NStickyOptions();
		}
		#endregion

		#region Constants
		private const int WM_CREATE = 0x0001;
		private const int WM_DESTROY = 0x0002;
		private const int WM_MDINEXT = 0x0224;
		private const int WM_MDITILE = 0x0226;
		private const int WM_MDICASCADE = 0x0227;
		private const int WM_MDIICONARRANGE = 0x0228;
		#endregion

		[NonSerialized]
		internal INPaletteProvider m_PaletteProvider;
		public void AddDocument(NUIDocument doc)
		{
			m_DocumentContainer.AddDocument(doc, true);
		}
		public void AddDocument(NUIDocument doc, bool activate)
		{
			m_DocumentContainer.AddDocument(doc, activate);
		}
		public void BatchAdd(System.Collections.ArrayList documents)
		{
			m_DocumentContainer.BatchAdd(documents);
		}
		/// <summary>
		/// Gets the currently active NMdiChild.
		/// </summary>
		public NMdiChild ActiveChild
		{
			get
			{
				return m_DocumentContainer.ActiveChild;
			}
		}

		#region Children

		/// <summary>
		/// Arranges the child windows in a specific layout.
		/// </summary>
		/// <param name="layout">Layout style.</param>
		public void LayoutMdi(MdiLayout layout)
		{			
			// MDI messages need a live window handle, so layout requests made before the
			// container's handle exists are silently dropped.
			if(m_DocumentContainer == null || !m_DocumentContainer.IsHandleCreated)
				return;			
			
			switch(layout)
			{
				case MdiLayout.Cascade:
					NUser32.SendMessage(m_DocumentContainer.Handle, WM_MDICASCADE, System.IntPtr.Zero, System.IntPtr.Zero);
					break;
				case MdiLayout.TileHorizontal:
					// For WM_MDITILE a wParam of 1 tiles horizontally and 0 tiles vertically, so
					// the two tile cases differ only in this value.
					NUser32.SendMessage(m_DocumentContainer.Handle, WM_MDITILE, (System.IntPtr)1, System.IntPtr.Zero);
					break;
				case MdiLayout.TileVertical:
					NUser32.SendMessage(m_DocumentContainer.Handle, WM_MDITILE, System.IntPtr.Zero, System.IntPtr.Zero);
					break;
				case MdiLayout.ArrangeIcons:
					NUser32.SendMessage(m_DocumentContainer.Handle, WM_MDIICONARRANGE, System.IntPtr.Zero, System.IntPtr.Zero);
					break;
			}
		}
		/// <summary>
		/// Activate the next or the previous child window.
		/// </summary>
		/// <param name="forward">If true the next child is activated otherwise the previous child is activated.</param>
		public void NextWindow(bool forward)
		{
			//don't do anything if there is no current document
			if(m_DocumentContainer == null || !m_DocumentContainer.IsHandleCreated)
				return;			

			// WM_MDINEXT needs a reference child, so with no active child nothing is activated.
			NMdiChild mdiChild = m_DocumentContainer.ActiveChild;

			//don't do anything if there is no actibe child
			if(mdiChild == null)
				return;
						
			System.IntPtr wParam = (mdiChild == null)? System.IntPtr.Zero : mdiChild.Handle;
			// An lParam of 0 moves to the next child and 1 to the previous one.
			System.IntPtr lParam = (forward)? (System.IntPtr)0:(System.IntPtr)1;

			NUser32.SendMessage(m_DocumentContainer.Handle, WM_MDINEXT, 
				wParam, lParam);						
		}
		#endregion

		/// <summary>
		/// Redraw all children window's frames.
		/// </summary>
		public void RedrawFrames()
		{
			if(m_DocumentContainer == null)
				return;

			// The count is read once, so children added or removed during the loop are not picked
			// up.
			int count = m_DocumentContainer.m_arrChildren.Count;
			for(int i = 0; i < count; i++)
			{
				NMdiChild mdiChild = (NMdiChild)m_DocumentContainer.m_arrChildren[i];
				// Forcing a non-client size recalculation makes each child window repaint its
				// frame.
				NUser32.SendNCCalcSize(mdiChild.Handle);
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether children are stickable.
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public bool StickyChildren
		{
			get
			{
				return m_DocumentContainer.m_StickyChildren;
			}
			set
			{
				m_DocumentContainer.m_StickyChildren = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether children are stick to the edges.
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public bool StickToEdges
		{
			get
			{
				return m_DocumentContainer.m_StickToClient;
			}
			set
			{
				m_DocumentContainer.m_StickToClient = value;
			}
		}


		#region ResolveOptions

		#region Fields
		internal NStickyOptions m_StickyOptions;

		/// <summary>
		/// Gets the StickyOptions.
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)		
		]
		public NStickyOptions StickyOptions
		{
			get
			{
				// Handlers of ResolveStickyOptions run on every read, so they can replace or
				// adjust the options before the caller gets them.
				EventHandler handler = Events[EVENT_RESOLVESTICKYOPTIONS] as EventHandler;
				if(handler != null)
					handler(this, EventArgs.Empty);

				return m_StickyOptions;
			}
			set
			{
				m_StickyOptions = value;
			}
		}
		
		private static readonly object EVENT_RESOLVESTICKYOPTIONS = new object();

		/// <summary>
		/// Occurs when the sticky options are requested.
		/// </summary>
		public event EventHandler ResolveStickyOptions
		{
			add
			{
				this.Events.AddHandler(EVENT_RESOLVESTICKYOPTIONS, value);
			}
			remove
			{
				this.Events.RemoveHandler(EVENT_RESOLVESTICKYOPTIONS, value);                                
			}
		}
		#endregion

		#endregion

		#region Overrides
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{			
			// The client height is captured before the resize so the container can compare the old
			// height with the new one.
			int oldCilentHeight = this.ClientRectangle.Height;
			
			base.SetBoundsCore (x, y, width, height, specified);			
			
			if(m_DocumentContainer == null)
				return;

			m_DocumentContainer.UpdateMinimizedPositions(oldCilentHeight);
		}

		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus (e);
			
			// ActiveChild is read before the null check on the container, so a null container
			// throws here rather than returning.
			NMdiChild child = m_DocumentContainer.ActiveChild;

			if(m_DocumentContainer == null || child == null)
				return;

			child.Activate();
		}

		protected override void WndProc(ref Message m)
		{
			switch(m.Msg)
			{
				case WM_DESTROY:
					// The destroyed flag follows the native handle's lifetime, and is set before
					// base processing runs.
					m_HandleDestroyed = true;
					break;
				case WM_CREATE:
					m_HandleDestroyed = false;
					break;
			}

			base.WndProc(ref m);
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			// The flag is also reset here, since handle creation raises this event whether or not
			// WM_CREATE reached this WndProc.
			m_HandleDestroyed = false;

			base.OnHandleCreated(e);
		}

		#endregion

		[NonSerialized]
		internal NMdiClientArea m_DocumentContainer;
		[NonSerialized]
		internal NSystemMenu m_Menu;

		[NonSerialized]
		internal bool m_HandleDestroyed = false;
	
		#region Palette
#pragma warning disable 414 // never used warning

		#region Implementation		

		/// <summary>
		/// Gets or sets the palette provider.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public INPaletteProvider PaletteProvider
		{
			get
			{
				return m_PaletteProvider;
			}
			set
			{
				m_PaletteProvider = value;
			}
		}
		#endregion
#pragma warning restore 414
		#endregion
	}	 

	#endregion	
}
