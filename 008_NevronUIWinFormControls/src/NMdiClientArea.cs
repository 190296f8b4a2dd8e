using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region Class NMdiClientArea
	internal partial class NMdiClientArea:System.Windows.Forms.Control
	{
		#region Constructors & Destructors
		//------------------------------------------------
		internal NMdiClientArea()
		{
			m_arrChildren = new ArrayList();
			
			m_ChildrenVisible = true;
			
			//initially the client area is a sticky target
			m_StickToClient = true;

			// Create the sticky manager
			m_StickyManager = new NStickyObjectManager();
		}
		//------------------------------------------------
		protected override void Dispose(bool disposing)
		{
			base.Dispose (disposing);
		}
		#endregion

		#region Protected Overrides
		//------------------------------------------------
		protected override CreateParams CreateParams
		{
			get
			{
				CreateParams createParams = base.CreateParams;
				// Creates the native MDI client window class, so the operating system handles
				// child cascade, tile and activation. CLIENTCREATESTRUCT is passed as the creation
				// parameter, and child IDs start at 1.
				createParams.ClassName = "MDICLIENT";
				createParams.Style |= NWin32.WS_HSCROLL | NWin32.WS_VSCROLL;
				NUser32.CLIENTCREATESTRUCT ccs = new NUser32.CLIENTCREATESTRUCT();
				ccs.hWindowMenu = IntPtr.Zero;
				ccs.idFirstChild = 1;
				createParams.Param = ccs;
				return createParams;
			}
		}
		//------------------------------------------------
		protected override void ScaleCore(float dx, float dy)
		{
			//suspend the layout while the new bounds are set
			SuspendLayout();
			
			try
			{
				float roundX;
				float roundY;

				//determine the pixel rounded values of x, y inflator
				{
					Rectangle bounds = Bounds;
					// Rounds away from zero, so a negative coordinate truncates the right way. For
					// example, -3 scaled by 1.5 gives -4.5, and -0.5 is added to make -5.
					roundX = bounds.X < 0 ? -0.5f : 0.5f;
					roundY = bounds.Y < 0 ? -0.5f : 0.5f;
				}

				//determine the new bounds
				int x, y, width, height;
				{
					Rectangle bounds = Bounds;

					x = (int)(bounds.X * dx + roundX);
					y = (int)(bounds.Y * dy + roundY);

					// The width is taken from the scaled right edge minus the scaled left, so
					// neighbouring controls keep touching after rounding.
					width = (int)((bounds.X + bounds.Width ) * dx + 0.5f) - x;
					height = (int)((bounds.Y + bounds.Height) * dy + 0.5f) - y;
				}

				//set the new bounds
				SetBounds(x, y, width, height, BoundsSpecified.All);
			}
			finally
			{
				//resume the layout
				ResumeLayout();
			}
		}
		//------------------------------------------------
		protected override void WndProc(ref Message m)
		{
			switch(m.Msg)
			{
					#region WM_DESTROY
				case NWin32.WM_DESTROY:
					OnWmDestroy(ref m);
					return;
					#endregion
					#region WM_NCCALCSIZE
				case WM_NCCALCSIZE:
					OnWmNcCalcSize(ref m);
					return;
					#endregion
					#region WM_NCPAINT
				// Skips non-client painting while a child is maximized, because OnWmNcCalcSize
				// then leaves no non-client area.
				case WM_NCPAINT:
					//no non-client painting while a child is maximized
					if(MaximizedChild != null)
						return;
					break;
					#endregion
					#region WM_MDINEXT
				case WM_MDINEXT:
					OnWmMdiNext(ref m);
					return;
					#endregion
					#region WM_MDITILE, WM_MDICASCADE, WM_MDIICONARRANGE
				case WM_MDITILE:
				case WM_MDICASCADE:
				case WM_MDIICONARRANGE:
					// m_InArrange is set for the whole default arrange, and the finally block
					// clears it and ends the update even if the default handling throws.
					try
					{
						//deactive menu handling
						m_InArrange = true;
						NControlHelper.BeginUpdate(this);

						//let the standard window proc. proceed
						base.WndProc(ref m);
					}
					finally
					{
						//activate menu handling
						m_InArrange = false;
						NControlHelper.EndUpdate(this, true);

						// Icon arrange only moves minimized children, so the menu target is
						// refreshed only after tile and cascade.
						if(m.Msg != WM_MDIICONARRANGE)
						{
							//refresh the menu target
							UpdateMenuTarget();
							
							//restore the original menu of the menu target
							if(m_MenuTarget != null)
								m_MenuTarget.SetMenu(null);
						}
					}
					
					//break processing
					return;
					#endregion
					#region WM_MDIDESTROY
					case NWin32.WM_MDIDESTROY:
						OnWmMdiDestroy(ref m);
						return;
					#endregion
					#region WM_MDISETMENU, WM_MDIREFRESHMENU
					case NWin32.WM_MDISETMENU:
					// These messages are swallowed so that the native MDI client never changes the
					// frame's menu.
					case WM_MDIREFRESHMENU:
						//the standard menu handling is suppressed
						return;
					#endregion
			}

			base.WndProc (ref m);
		}
		//------------------------------------------------
		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated (e);
			m_HandleDestroyed = false;
		}
		//------------------------------------------------
		#endregion

		#region Internal Methods
		//------------------------------------------------
		internal void UpdateMinimizedPositions(int newHeight)
		{
			// The height change is subtracted from each minimized child's Y position. This keeps
			// the icons in place relative to the new height. For example, growing from 300 to 400
			// moves each icon's Y up by 100.
			int heightDelta = newHeight - Height;
				
			NUser32.WINDOWPLACEMENT placement = new NUser32.WINDOWPLACEMENT();
			placement.length = Marshal.SizeOf(typeof(NUser32.WINDOWPLACEMENT));
			
			int count = Controls.Count;

			for(int i=0; i < count; i++)
			{
				NMdiChild mdiChild = Controls[i] as NMdiChild;
				
				if(mdiChild != null && mdiChild.m_State == FormWindowState.Minimized)
				{
					IntPtr hWnd = mdiChild.Handle;

					NUser32.GetWindowPlacement(hWnd, ref placement);
					
					placement.ptMinPosition_y -= heightDelta;

					// A result of exactly -1 is moved to 0 or -2. Per the Win32 WINDOWPLACEMENT
					// rules, -1 in both coordinates of ptMinPosition tells the system to choose
					// the position itself.
					if (placement.ptMinPosition_y == -1) 
					{
						placement.ptMinPosition_y = (heightDelta < 0) ? 0 : -2;
					}
					
					// Only WPF_SETMINPOSITION is passed, so only the minimized position is
					// applied.
					placement.flags = WPF_SETMINPOSITION;
					
					NUser32.SetWindowPlacement(hWnd, ref placement);	

					//prevent setting of coordinates
					placement.flags = 0;
				}
			}
		}
		//------------------------------------------------
		internal void UpdateWindowRegion()
		{
			NWin32.RECT frameRect;
			
			frameRect = new NWin32.RECT();

			CreateParams createParams = CreateParams;
			NUser32.AdjustWindowRectEx(ref frameRect, createParams.Style, false, createParams.ExStyle);

			Rectangle bounds = Bounds;

			IntPtr window = NGdi32.CreateRectRgn(0, 0, bounds.Width, bounds.Height);
			IntPtr hole = IntPtr.Zero;

			try
			{
				// The hole is the window's client part. Taking it away leaves the region as just
				// the frame ring that AdjustWindowRectEx measured.
				hole = NGdi32.CreateRectRgn(-frameRect.left, -frameRect.top, bounds.Width - frameRect.right, bounds.Height - frameRect.bottom); 

				int result = NGdi32.CombineRgn(window, window, hole, NWin32.RGN_DIFF);

				if(result == NWin32.ERROR)
					throw new InvalidOperationException("ErrorSettingWindowRegion");

				// After a successful SetWindowRgn the system owns the region. Clearing the handle
				// here keeps the finally block from deleting it.
				result = NUser32.SetWindowRgn(Handle, window, true); 
				if(result == 0)
					throw new InvalidOperationException("ErrorSettingWindowRegion");

				//it does not need cleanup any more
				window = IntPtr.Zero;
			}
			finally
			{
				if(window != IntPtr.Zero) NGdi32.DeleteObject(window);
				if(hole != IntPtr.Zero) NGdi32.DeleteObject(hole);
			}
		}
		//------------------------------------------------
		internal void AddDocument(NUIDocument doc, bool activate)
		{
			NMdiChild mdiChild = new NMdiChild();

			//add the newly created child to the list
			m_arrChildren.Add(mdiChild);

			//assign a parent to the form, before it is attached
			mdiChild.m_MdiClient = this;

			//assign the document that will be held in the window
			mdiChild.Attach(doc);

			//set its location
			mdiChild.Location = m_NextChildLocation;

			//move the starting location
			int step = SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height;
			// Each new child moves one caption plus one border lower and further right than the
			// last. The cascade goes back to the origin after seven steps.
			m_NextChildLocation.X += step;
			m_NextChildLocation.Y += step;

			//reset the starting point on reaching 7 Y-steps
			if (m_NextChildLocation.Y >= 7 * step)
				m_NextChildLocation = Point.Empty;

			//if the child will be activated call show
			if (!activate)
				return;

			//show the child
			try
			{
				// Errors from showing the child are swallowed. The child is already listed and
				// attached at this point.
				mdiChild.Show(true);
			}
			catch
			{}
		}
		//------------------------------------------------
		internal void BatchAdd(ArrayList documents)
		{
			int reqCount = documents.Count;

			if(reqCount == 0)
				return;

			//suspend the layout logic
			SuspendLayout();

			//begin update if the handle is created
			if(IsHandleCreated)
				NControlHelper.BeginUpdate(this);

			int i;

			//add the documents in a nonvisible manner
			for(i = 0; i < reqCount; i++)
			{
				NUIDocument doc = (NUIDocument)documents[i];
				AddDocument(doc, false);
			}

			//make the added documents visible
			for(i = 0; i < reqCount; i++)
			{
				NUIDocument doc = (NUIDocument)documents[i];
				((NMdiChild)(object)doc.m_Host).Show(false);
			}

			//resume the layout
			ResumeLayout(true);

			//inform the frame window and redraw it
			if(Parent != null && Parent.IsHandleCreated)
			{
				((NMdiChildHost)Parent).RedrawFrames();
			}

			//end update if the handle is created
			if(IsHandleCreated)
				NControlHelper.EndUpdate(this, true);
		}
		//------------------------------------------------
		internal void OnWmMdiDestroy(ref Message m)
		{
			// The window handle is read from WParam. Messages for windows that are not NMdiChild
			// are ignored.
			NMdiChild destroyedChild = 
						Control.FromHandle(m.WParam) as NMdiChild;

			//the message does not concern an MDI child
			if(destroyedChild == null)
				return;

			//stop all timers running for this window
			NTimerManager.Instance.StopAll(destroyedChild);

			//holds whether we have destroyed a maximized child or an inactive one
			bool wasMaximized = destroyedChild.m_State == FormWindowState.Maximized;

			//suspend the updates when closing a maximized child
			if(wasMaximized)
				NControlHelper.BeginUpdate(this);

			//remove the document
			if(destroyedChild.m_Document != null && destroyedChild.m_Document.m_DocumentManager != null)
				destroyedChild.m_Document.m_DocumentManager.RemoveDocument(destroyedChild.m_Document);

			//call the default handler which could set focus 
			//to the main window or another MDI Child
			DefWndProc(ref m);

			//only if a maximized child is destroyed 
			//we can do anything about the standard menu
			if(!wasMaximized)
				return;

			//refresh the menu target
			UpdateMenuTarget();

			//obtain the new currently active maximized child
			NMdiChild newActiveChild = ActiveChild;

			//store new active child and its status
			if(newActiveChild != null)
			{
				// After the default handling, the newly activated child is maximized too, so the
				// maximized state moves from one child to the next.
				newActiveChild.OnMaximized();
				
				//pass the document of the active child to the menu target
				if(m_MenuTarget != null)
					m_MenuTarget.SetMenu(newActiveChild.m_Document);
			}
			else
			{
				//Set a null menu to the target
				if(m_MenuTarget != null)
					m_MenuTarget.SetMenu(null);
			}

			//resume the updates
			NControlHelper.EndUpdate(this, true);
		}
		//------------------------------------------------
		internal void OnWmDestroy(ref Message m)
		{
			// Set before the default destroy runs, so that code running during the teardown of the
			// children can see that the client is going away.
			m_HandleDestroyed = true;

			//free the menu target
			if(m_MenuTarget != null)
				m_MenuTarget.SetMenu(null);
			m_MenuTarget = null;
			
			//let the OS destroy the MDI client
			//and dependent MDI children
			base.WndProc(ref m);
		}
		//------------------------------------------------
		internal void OnWmMdiNext(ref Message m)
		{
			NMdiChild af = ActiveChild;

			//remember whether the active child was maximized
			bool wasMaximized = af != null && af.m_State == FormWindowState.Maximized;
				// Restores the outgoing maximized child before switching, then maximizes the new
				// active child, so only one child is ever maximized. Updates are suspended around
				// this to hide the flicker.
				try
			{
				//suspend the updates in case an MDIChild is maximized
				if(wasMaximized)
				{
					NControlHelper.BeginUpdate(this);
					af.OnRestored();
				}

				//let the standard window proc. proceed
				base.WndProc(ref m);

				//maximize the new active child if the previous one was maximized
				af = ActiveChild;
				if (af != null)
					if (wasMaximized)
						af.OnMaximized ();
			}
			finally
			{
				//resume the updates in case an MDIChild was maximized
				if(wasMaximized)
				{
					NControlHelper.EndUpdate(this, true);
				}
			}
		}
		//------------------------------------------------
		internal void OnWmNcCalcSize(ref Message m)
		{
			// When no child is active, or the active child is maximized, the whole client area of
			// m_Frame becomes the client rectangle. This removes the scroll bars and border.
			NMdiChild cur_child = ActiveChild;

			//the default handling applies
			//if the active child is not maximized
			if(cur_child != null && cur_child.m_State != FormWindowState.Maximized)
			{
				base.WndProc (ref m);
				return;
			}

			Rectangle cliRect = m_Frame.ClientRectangle;

			unsafe
			{
				NWin32.NCCALCSIZE_PARAMS *p = (NWin32.NCCALCSIZE_PARAMS *)m.LParam;
				p->rgc1.left = 0;
				p->rgc1.right = cliRect.Width;
				p->rgc1.top = 0;
				p->rgc1.bottom = cliRect.Height;
			}
		}
		//------------------------------------------------
		internal void TrackSticky(bool beginTrack, StickHint hint)
		{
			if (!beginTrack)
			{
				m_StickyManager.EndTrack();
			}
			else
			{
				// Adjust the sticky options
				NStickyOptions stickyOptions = m_Frame.StickyOptions;
				if (stickyOptions != null)
					m_StickyManager.DefaultStickyOptions = stickyOptions;

				m_StickyManager.BeginTrack(GetStickyObjects(), hint);
			}
		}
		//------------------------------------------------
		internal void UpdateMenuTarget()
		{
			m_MenuTarget = NUIManager.GetMdiMenuTarget(FindForm());
		}
		//------------------------------------------------
		internal INStickyObjectWrapper[] GetStickyObjects()
		{
			ArrayList arrCandidates = new ArrayList();
			int count = m_arrChildren.Count;
			NMdiChild mdiChild;

			//collect the children which are not maximized
			for(int i = 0; i < count; i++)
			{
				mdiChild = (NMdiChild)m_arrChildren[i];
				// Maximized children fill the client area and are never used as snap targets.
				if(mdiChild.m_State != FormWindowState.Maximized)
					arrCandidates.Add(mdiChild);
			}

			count = arrCandidates.Count;
			int total = count;
			if(m_StickToClient)
				total++;

			// The array is one item larger when the client area also acts as a target, and the
			// client area fills the last slot.
			INStickyObjectWrapper[] arrResult = new NStickyObjectWrapper[total];

			for(int i = 0; i < count; i++)
			{
				mdiChild = (NMdiChild)arrCandidates[i];
				arrResult[i] = new NStickyObjectWrapper(mdiChild.Bounds, mdiChild);
			}

			//the client area itself is the last sticky object
			if(m_StickToClient)
				arrResult[total - 1] = new NStickyObjectWrapper(new Rectangle(0, 0, Width, Height), null);

			return arrResult;
		}
		//------------------------------------------------
		#endregion

		#region Public Properties
		//------------------------------------------------
		public NMdiChild[] MdiChildren
		{
			get
			{
				NMdiChild[] arrResult = new NMdiChild[m_arrChildren.Count];
				m_arrChildren.CopyTo(arrResult, 0);
				return arrResult;
			}
		}
		//------------------------------------------------
		public NMdiChild MaximizedChild
		{
			get
			{
				int count = m_arrChildren.Count;

				for(int i=0; i<count; i++)
				{
					//ref the child
					NMdiChild mdiChild = (NMdiChild)m_arrChildren[i];
				
					//check if it is maximized
					if(mdiChild.m_State == FormWindowState.Maximized)
						return mdiChild;
				}
			
				//no maximized child found
				return null;
			}
		}
		//------------------------------------------------
		public NMdiChild ActiveChild
		{
			get
			{
				// The active child is the front-most visible NMdiChild of the client area.
				foreach (Control control in Controls)
				{
					NMdiChild child = control as NMdiChild;
					if (child != null && child.Visible)
						return child;
				}
				return null;
			}
		}
		#endregion

		#region Private Constants
		//------------------------------------------------
		private const int WM_NCCALCSIZE = 0x0083;
		private const int WM_NCPAINT = 0x0085;
		private const int WM_MDINEXT = 0x0224;
		private const int WM_MDITILE = 0x0226;
		private const int WM_MDICASCADE = 0x0227;
		private const int WM_MDIICONARRANGE = 0x0228;
		private const int WM_MDIREFRESHMENU = 0x0234;
		private const int WPF_SETMINPOSITION = 0x0001;
		#endregion

		#region Private Data Members
		//------------------------------------------------
		internal bool m_ChildrenVisible;
		internal bool m_StickToClient;
		//------------------------------------------------
		[NonSerialized]
		internal ArrayList m_arrChildren;
		[NonSerialized]
		internal bool m_Suspended;
		[NonSerialized]
		internal bool m_HandleDestroyed;
		[NonSerialized]
		internal bool m_InArrange;
		[NonSerialized]
		internal System.Drawing.Point m_NextChildLocation = System.Drawing.Point.Empty;
		//------------------------------------------------
		[NonSerialized]
		internal NMdiChildHost m_Frame;
		//------------------------------------------------
		[NonSerialized]
		internal INMdiMenuTarget m_MenuTarget;
		//------------------------------------------------
		[NonSerialized]
		internal NStickyObjectManager m_StickyManager;
		#endregion
	}
	#endregion
}
