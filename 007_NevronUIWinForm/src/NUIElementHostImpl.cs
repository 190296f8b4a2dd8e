using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Security.Permissions;

using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm
{
	/// <summary>
	/// A helper object serving as a base for styled Nevron UI for WinForm hosts.
	/// </summary>
	public class NUIElementHostImpl
	{
		#region Fields
		/// <summary>
		/// This starts false and nothing shown sets it. While it stays false, a mouse down never
		/// focuses the host.
		/// </summary>
		internal bool m_bCanFocus;
		
		[NonSerialized]
		internal INUIElement m_Element;

		[NonSerialized]
		internal INUIElementHost m_INUIElementHost;

		[NonSerialized]
        internal Control m_Control;

		[NonSerialized]
		internal INKeyboardInputElement m_ElementKeyboardFocus;

		[NonSerialized]
		internal NPaintContext m_PaintContext;
		#endregion

		#region Constructors
        /// <summary>
        /// Constructor.
        /// </summary>
		public NUIElementHostImpl()
        {
			m_bCanFocus = false;
			m_Element = null;
			m_ElementKeyboardFocus = null;
			m_PaintContext = new NPaintContext();
        }

        /// <summary>
        /// Constructor taking a host interface argument.
        /// </summary>
		public NUIElementHostImpl(INUIElementHost host) : this()
        {
			m_INUIElementHost = host;
			// This is null when the host is not a Control. Context-menu handling, capture and
			// LayoutElement dereference it, so those paths need a real Control host.
			m_Control = host as Control;
        }
		#endregion

		#region Methods
		/// <summary>
		/// Releases unmanaged resources.
		/// </summary>
		protected internal virtual void Dispose( bool disposing )
        {
			if( m_Element != null )
			{
				// The impl owns the element it hosts. Disposing the host also disposes the element
				// that is currently set.
				m_Element.Dispose();
			}
		}
		

		/// <summary>
		/// Calculates the preffered size of the host.
		/// </summary>
		protected internal virtual Size GetPreferredSize()
		{
			if (m_Element == null)
			{
				return Size.Empty;
			}
			
			return m_Element.PrefferedSize;

		}

		/// <summary>
		/// Helper method for setting the hosted element.
		/// </summary>
		protected internal virtual void SetElementCore(INUIElement value)
		{
			// Setting the same element again is a no-op, so references and bounds are not pushed a
			// second time.
			if (m_Element == value)
				return;

			// The old element is detached from this host before the new one is attached. This
			// keeps it from sending invalidate, layout or focus requests to a host that no longer
			// owns it.
			if(m_Element != null)
				m_Element.UpdateReferences(null);

			m_Element = value;

			if(m_Element != null)
				m_Element.UpdateReferences(m_INUIElementHost);

			// The new element takes the host's bounds at once. Otherwise it would keep its old
			// bounds until the next layout pass.
			if(m_Element != null)
				m_Element.Bounds = m_INUIElementHost.ElementBounds;
		}


		/// <summary>
		/// Called from within the host when it is requested 
		/// to focus the specified element.
		/// </summary>
		/// <param name="element">Element that requested the focus.</param>
		protected internal virtual void OnFocusRequested(INKeyboardInputElement element)
		{
			// The element is remembered before the host is focused. OnGotFocus, triggered by that
			// focus, uses it to pass focus back to this element rather than to the root.
			m_ElementKeyboardFocus = element;
			
            m_INUIElementHost.Focus();
		}

		/// <summary>
		/// Raises the Layout event.
		/// </summary>
		protected internal virtual void OnLayout(LayoutEventArgs e)
		{		
			this.LayoutElement();
		}

		/// <summary>
		/// Raises the MouseDown event.
		/// </summary>
		protected internal virtual void OnMouseDown(MouseEventArgs e)
		{
			if (m_bCanFocus && m_INUIElementHost.CanFocus)
				m_INUIElementHost.Focus();
			
			if (m_Element == null)
				return;
			
			Point ptLocation = new Point( e.X, e.Y );
			// A press outside the element's hit area is ignored. Focusing the host happened above,
			// so it still applies.
			if(!m_Element.HitTest(ptLocation, NHitTestContext.Default))
			{
				return;
			}

			m_Element.OnMouseDown(new NMouseEventArgs(e));
		}

		/// <summary>
		/// Raises the MouseUp event.
		/// </summary>
		protected internal virtual void OnMouseUp(MouseEventArgs e)
		{
			if (m_Element == null)
				return;
			
			// Only an element that holds mouse capture receives the release, which pairs every
			// MouseUp with a MouseDown that it accepted.
			if (m_Element.ContainsCapture)
			{
				m_Element.OnMouseUp(new NMouseEventArgs(e));
			}
		}

		/// <summary>
		/// Raises the MouseMove event.
		/// </summary>
		protected internal virtual void OnMouseMove(MouseEventArgs e)
		{
			if (m_Element == null)
				return;

			Point ptLocation	= new Point(e.X, e.Y);

			// With no button held, the mouse state drives hover tracking. The element gets Enter
			// on first contact, Move while inside and Leave on exit.
			if(e.Button == MouseButtons.None)
			{
				bool contains = m_Element.GetState(NElementStateMasks.m_iStateMouseEntered);

				if(m_Element.HitTest(ptLocation, NHitTestContext.Default))
				{
					if(contains)
					{
						m_Element.OnMouseMove(new NMouseEventArgs(e));
					}
					else
					{
						m_Element.OnMouseEnter(EventArgs.Empty);
					}
				}
				else
				{
					if(contains)
					{
						m_Element.OnMouseLeave(EventArgs.Empty);
					}
				}
				
				return;
			}

			// While dragging, moves go only to the globally captured element. They are dropped if
			// that element belongs to a different host.
			INMouseInputElement ci = NElementManager.CaptureElement;

			if (ci != null && this.ContainsElement(ci))
				ci.OnMouseMove(new NMouseEventArgs(e));
		}

		/// <summary>
		/// Raises the MouseEnter event.
		/// </summary>
		protected internal virtual void OnMouseEnter(EventArgs e)
		{
			if (m_Element == null)
				return;

			Point mousePosition = m_INUIElementHost.PointToClient(Control.MousePosition);
			
			if (!m_Element.HitTest(mousePosition, NHitTestContext.Default))
				return;

			m_Element.OnMouseEnter(e);
		}

		/// <summary>
		/// Raises the OnMouseLeave event.
		/// </summary>
		protected internal virtual void OnMouseLeave(EventArgs e)
		{
			if (m_Element != null)
			{
				m_Element.OnMouseLeave(e);
			}		
		}

		/// <summary>
		/// Raises the EnabledChanged event.
		/// </summary>
		protected internal virtual void OnEnabledChanged(EventArgs e)
		{
			if(m_Element == null)
				return;
			
			m_Element.Enabled = m_INUIElementHost.Enabled;
		}

		/// <summary>
		/// Handles the WM_CONTEXTMENU Windows message.
		/// </summary>
		protected internal virtual bool OnContextMenuRequested(ref Message m)
		{
			if(m_Element == null)
				return false;

			// For a keyboard-invoked menu (Shift+F10 or the menu key) Windows sends -1 in both
			// words of lParam. That case is replaced here by the control's top-left corner in
			// screen coordinates.
			int lParam = NUser32.LoWord(m.LParam);
			int lParamHigh = NUser32.HiWord(m.LParam);

			if (lParam == -1 && lParamHigh == -1)
			{
				Control parent = m_Control.Parent;

				// A parentless control has no coordinate space in which to resolve its Location,
				// so the request is left unhandled.
				if (parent == null)
					return false;

				Point pt = parent.PointToScreen(m_Control.Location);

				lParam		= pt.X;
				lParamHigh	= pt.Y;
			}

			Point pointScreen = new Point( lParam, lParamHigh );
			Point pointClient = m_Control.PointToClient( pointScreen );

			INUIElement child;
			if( m_Element is INUIElementContainer )
			{
                // The deepest child under the point receives the request. If no child is found, it
                // falls back to the root element.
                child = ((INUIElementContainer)m_Element).ChildFromPoint(pointClient, true);
				if (child == null)
					child = m_Element;
			}
			else
				child = m_Element;

			NContextMenuEventArgs e = new NContextMenuEventArgs( pointScreen, pointClient, child );
			child.OnContextMenuRequest( e );

			// The return value decides whether the message counts as handled.
			return e.Handled;
		}

		/// <summary>
		/// Handles the WM_CAPTURECHANGED windows message.
		/// </summary>
		protected internal virtual void OnWMCaptureChanged(ref Message m)
		{
			if (m_Element == null)
				return;		
	
			//sometimes when you alt + tab switch 
			if(Control.MouseButtons == MouseButtons.None)
				return;

			if (this.ContainsElement(NElementManager.CaptureElement))
			{
				m_Control.Capture = true;
			}
		}

		/// <summary>
		/// Raises the GotFocus event.
		/// </summary>
		protected internal virtual void OnGotFocus(EventArgs e)
		{
			if(m_Element == null)
				return;
			
			// The remembered element is focused again only if it can still take focus and is still
			// inside the hosted tree. Otherwise the root element receives focus.
			if (m_ElementKeyboardFocus != null && m_ElementKeyboardFocus.CanFocus && 
				((m_Element is INUIElementContainer && ((INUIElementContainer)m_Element).IsDescendant(m_ElementKeyboardFocus, -1)) || 
				!(m_Element is INUIElementContainer)))
				m_ElementKeyboardFocus.Focus();
			else
				m_Element.Focus();
		}

		/// <summary>
		/// Raises the LostFocus event. The hosted element that holds the keyboard focus loses it and
		/// is remembered, so OnGotFocus gives the focus back to it.
		/// </summary>
		protected internal virtual void OnLostFocus(EventArgs e)
		{
			if(m_Element == null)
				return;

			INKeyboardInputElement focused = NElementManager.FocusedElement;
			if (focused != null && ContainsElement(focused))
			{
				m_ElementKeyboardFocus = focused;
				focused.KillFocus();
			}
		}

		/// <summary>
		/// Raises the Paint event.
		/// </summary>
		protected internal virtual void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			if(m_Element == null)
				return;

			if (!m_Element.Visible)
				return;

			Rectangle rectClient = m_INUIElementHost.ClientRectangle;

			Graphics g = e.Graphics;
		
			// Background and content are both requested because the host draws nothing itself. The
			// element paints the whole client area.
			m_PaintContext.PaintBackground = true;
			m_PaintContext.PaintContent = true;
			m_PaintContext.Initialize(g, e.ClipRectangle);		

			m_Element.Paint(m_PaintContext);
		}

		/// <summary>
		/// Raises the OnPaintBakground event.
		/// </summary>
		protected internal virtual void OnPaintBackground(System.Windows.Forms.PaintEventArgs e)
		{
			
		}

		/// <summary>
		/// Raises the KeyDown event.
		/// </summary>
		protected internal virtual void OnKeyDown(KeyEventArgs e)
		{
			if (m_Element == null)
				return;
			
			m_Element.OnKeyDown(e);
		}

		/// <summary>
		/// Raises the KeyPress event.
		/// </summary>
		protected internal virtual void OnKeyPress(KeyPressEventArgs e)
		{
			if (m_Element == null)
				return;
			
			m_Element.OnKeyPress(e);
		}

		/// <summary>
		/// Raises the KeyUp event.
		/// </summary>
		protected internal virtual void OnKeyUp(KeyEventArgs e)
		{
			if (m_Element == null)
				return;
			
			m_Element.OnKeyUp(e);
		}
		
		/// <summary>
		/// Method called when the host needs to update the element's layout.
		/// This implementation resets the layout cache of the element and resumes its layout.
		/// </summary>
		protected internal virtual void LayoutElement()
		{
			if (m_Element == null)
				return;

			// Suspending the element means the bounds change does not start its own layout. Layout
			// runs once, explicitly, after Resume.
			m_Element.Suspend();

			m_Element.Bounds = m_INUIElementHost.ElementBounds;

			m_Element.Resume(false);

			if (m_Element is INLayoutContainer)
				((INLayoutContainer)m_Element).PerformLayout();

			m_Control.Invalidate(true);
		}

		/// <summary>
		/// Checks whether the specified object exists within the host element's hierarchy.
		/// </summary>
		/// <param name="element">Element to check.</param>
		/// <returns>True if the element exists within the host element's hierarchy.</returns>
		protected internal virtual bool ContainsElement(INUIElementBase element)
		{
			if (element == null)
				return false;

			if (m_Element == element)
				return true;

			INUIElementContainer elementRoot = m_Element as INUIElementContainer;
			if (elementRoot == null) 
				return false;

			return elementRoot.IsDescendant(element, -1);
		}

		/// <summary>
		/// Resets the whole elemnt cache and re-layouts it.
		/// </summary>
		protected internal virtual void ResetElementCache()
		{
			if (m_Element == null)
				return;

			// Both the preferred size and the render cache are marked dirty, so the next layout
			// measures and draws from scratch.
			m_Element.SetNodeState(NElementStateMasks.m_iStatePrefferedSizeDirty, true);
			m_Element.SetNodeState(NElementStateMasks.m_iStateRenderCacheDirty, true);
            this.LayoutElement();
		}
		#endregion
	}	
}
