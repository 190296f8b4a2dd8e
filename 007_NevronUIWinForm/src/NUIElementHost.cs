using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;

using Nevron.UI;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI.WinForm
{
	/// <summary>
	/// Represents a Windows Forms control that hosts a Nevron UI for WinForm element.
	/// </summary>
	public class NUIElementHost : NControl, INUIElementHost
	{
		#region Fields

        /// <summary>
        /// Created in InitializeDefault rather than in the constructor. Members that read it
        /// without a null check, such as Element, ContainsElement and the event overrides, assume
        /// that initialization has already run.
        /// </summary>
        [NonSerialized]
        protected internal NUIElementHostImpl m_Impl;

		#endregion

        #region Constructors

        /// <summary>
        /// Constructor.
        /// </summary>
        public NUIElementHost()
        {
        }

        #endregion

        #region Properties
        /// <summary>
		/// Gets and sets the element to host.
		/// </summary>
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue(null)]
		public virtual INUIElement Element
		{
			get
			{
                // This throws if called before InitializeDefault has created m_Impl. Unlike
                // CalculatePreferredSize, it has no null guard.
                return m_Impl.m_Element;
			}
			set
			{
				// Validation and the element swap come first. If CanHostElement rejects the value,
				// the exception is thrown before anything is repainted.
				this.SetElementCore(value);
				
				// Passing true invalidates child controls as well as this one, so the whole area
				// is repainted with the new element.
				this.Invalidate(true);
			}
		}

        /// <summary>
        /// Indicates whether the specified element can be hosted on this host.
        /// This implementation returns true.
        /// </summary>
        /// <returns>Returns true if the specified element can be hosted on this host.</returns>
        public virtual bool CanHostElement(INUIElement element)
        {
            // Derived hosts can override this to refuse element types. SetElementCore then throws
            // ArgumentException for them, and the current element stays in place.
            return true;
        }

		/// <summary>
		/// Gets the bounds of the related element.
		/// This implementation returns <see cref="ClientRectangle"/>.
		/// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual Rectangle ElementBounds
		{
			get
			{
				return this.ClientRectangle;
			}
		}

		/// <summary>
		/// Gets the mouse position in the coordinates of the host.
		/// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual Point ClientMouse
		{
			get
			{
				// Control.MousePosition is in screen coordinates, so it is converted here. For
				// example, a cursor at screen (500,300) over a control whose client origin is at
				// screen (450,250) gives (50,50).
				return this.PointToClient(Control.MousePosition);
			}
		}

        #endregion

        #region INUIElementHost Members
		/// <summary>
		/// Indicates whether to display focus cues or not.
		/// </summary>
		bool INUIElementHost.DisplayFocusCues
		{
			get
			{
				return this.ShowFocusCues;
			}
		}

        /// <summary>
        /// Called from within the host when it is requested 
        /// to focus the specified element.
        /// </summary>
        /// <param name="element">Element that requested the focus.</param>
        void INUIElementHost.OnFocusRequested(INKeyboardInputElement element)
        {
			// A host that cannot take focus ignores the request completely. The impl's remembered
			// focus element is then left unchanged.
			if (!this.CanFocus)
				return;

            m_Impl.OnFocusRequested(element);
        }

        /// <summary>
        /// Called when the element needs to update its layout.
        /// </summary>
        void INUIElementHost.OnLayoutRequested()
        {
            this.OnElementLayoutRequested();
        }

        /// <summary>
        /// Called when an element needs to invalidate a rectangle.
        /// </summary>
        /// <param name="bounds">Rectangle to invalidate.</param>
        void INUIElementHost.OnInvalidateRequested(Rectangle bounds)
        {
            // Passing true also invalidates any child controls that overlap the rectangle.
            this.Invalidate(bounds, true);
        }
        #endregion

        #region Methods
        /// <summary>
        /// Determines the preferred size of this host.
        /// </summary>
        /// <returns>The preferred size of this control.</returns>
		public virtual Size CalculatePreferredSize()
		{
            // This method can be called before initialization, so it reports an empty size instead
            // of throwing.
            if (m_Impl == null)
            {
                return Size.Empty;
            }

			return m_Impl.GetPreferredSize();
		}

        /// <summary>
        /// Checks whether the specified object exists within the host element's hierarchy.
        /// </summary>
        /// <param name="element">Element to check.</param>
        /// <returns>True if the element exists within the host element's hierarchy.</returns>
        public virtual bool ContainsElement(INUIElementBase element)
        {
            return m_Impl.ContainsElement(element);
        }

        /// <summary>
        /// Helper method for setting the hosted element.
        /// </summary>
        protected virtual void SetElementCore(INUIElement value)
        {
            if (!CanHostElement(value))
            {
                throw new ArgumentException("Specified element may not be hosted on this host!");
            }

            m_Impl.SetElementCore(value);
        }

		/// <summary>
		/// Called when the hosted element requests layout.
		/// </summary>
		protected virtual void OnElementLayoutRequested()
		{
			this.LayoutElement();
		}

		/// <summary>
		/// Method called when the host needs to update the element's layout.
		/// This implementation resets the layout cache of the element and resumes its layout.
		/// </summary>
		protected virtual void LayoutElement()
		{
			if (m_Impl == null)
				return;
			
			m_Impl.LayoutElement();
		}
        #endregion


        #region Overrides

        /// <summary>
        /// Gets/Sets the Cursor control property.
        /// </summary>
        public override Cursor Cursor
        {
            get
            {
                // The hosted element gets the first say on the cursor at the current mouse
                // position. A null or default cursor from the element falls back to the control's
                // own Cursor property.
                if (m_Impl != null && m_Impl.m_Element != null)
                {
                    Point position = this.ClientMouse;
                    Cursor cursor = m_Impl.m_Element.QueryCursor(position);
                    if (cursor != null && cursor != Cursors.Default)
					{
                        return cursor;
					}
                }

                return base.Cursor;
            }
            set
            {
                // The setter only stores the fallback. While the element returns a non-default
                // cursor, the getter ignores this value.
                base.Cursor = value;
            }
        }

        /// <summary>
        /// Performs default initialization.
        /// </summary>
        protected override void InitializeDefault()
        {
            base.InitializeDefault();

            // With ResizeRedraw set, the whole control is repainted on every resize, not just the
            // newly exposed area.
            this.SetStyle(ControlStyles.ResizeRedraw, true);

            // The impl is created only after base initialization. From this point on, every event
            // override forwards to it.
            m_Impl = new NUIElementHostImpl(this);
        }
        #endregion

        #region NWinFormControl Overrrides
        /// <summary>
        /// Releases unmanaged resources.
        /// </summary>
        protected override void Dispose(bool disposing) 
		{
			// Exceptions thrown while disposing the hosted element are swallowed. This guarantees
			// that base.Dispose still runs and releases the control's handle.
			try
			{
				m_Impl.Dispose(disposing);
        	}
			catch
			{
			}

			base.Dispose( disposing );
		}

        /// <summary>
        /// Performs the work of setting the bounds of the control.
        /// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			if (m_Impl == null || m_Impl.m_Element == null)
			{
				base.SetBoundsCore(x, y, width, height, specified);
				return;
			}
			
			bool autosize = m_Impl.m_Element.AutoSizeMask != 0;

			if(!autosize)
			{
		    	base.SetBoundsCore(x, y, width, height, specified);
			}
			else
			{
		    	base.SetBoundsCore(x, y, width, height, specified);
			}
		}

		/// <summary>
		/// Raises the Resize event.
		/// </summary>
		protected override void OnResize(EventArgs e)
		{
			base.OnResize( e );
        }

        /// <summary>
        /// Raises the Layout event.
        /// </summary>
        protected override void OnLayout(LayoutEventArgs e)
        {
            // Base layout runs first, so the control's own bounds are final. The impl then copies
            // ElementBounds onto the element.
            base.OnLayout(e);

            // Every layout pass pushes the host bounds into the element and invalidates the
            // control.
            m_Impl.OnLayout(e);
        }

        /// <summary>
        /// Raises the RightToLeftChanged event.
        /// </summary>
        protected override void OnRightToLeftChanged(EventArgs e)
        {
            base.OnRightToLeftChanged( e );

            // The element is laid out again so that its arrangement follows the new right-to-left
            // setting.
            m_Impl.LayoutElement();
        }

        /// <summary>
        /// Raises the ParentFontChanged event.
        /// </summary>
        protected override void OnParentFontChanged(EventArgs e)
        {
            base.OnParentFontChanged( e );

            // Changes to the font or colour mark the element's preferred size and render cache
            // dirty. Without this, the element would keep measuring and drawing with the old
            // values.
            m_Impl.ResetElementCache();
        }

        /// <summary>
        /// Raises the ForeColorChanged event.
        /// </summary>
        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);

            m_Impl.ResetElementCache();
        }

        /// <summary>
        /// Raises the FontChanged event.
        /// </summary>
        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);

            m_Impl.ResetElementCache();
        }

		/// <summary>
		/// Raises the MouseDown event.
		/// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);

			m_Impl.OnMouseDown(e);
		}

		/// <summary>
		/// Raises the MouseUp event.
		/// </summary>
        protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);

			m_Impl.OnMouseUp(e);
        }

        /// <summary>
        /// Raises the MouseMove event.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
			base.OnMouseMove(e);

			m_Impl.OnMouseMove(e);
        }
        
        /// <summary>
        /// Raises the MouseEnter event.
        /// </summary>
        protected override void OnMouseEnter(EventArgs e)
        {
			base.OnMouseEnter(e);

			m_Impl.OnMouseEnter(e);
        }

        /// <summary>
        /// Raises the MouseLeave event.
        /// </summary>
		protected override void OnMouseLeave(EventArgs e)
        {
			base.OnMouseLeave(e);

			m_Impl.OnMouseLeave(e);
        }

        /// <summary>
        /// Raises the EnabledChanged event.
        /// </summary>
        protected override void OnEnabledChanged(EventArgs e)
        {
			base.OnEnabledChanged(e);
			
			m_Impl.OnEnabledChanged(e);
		}

        /// <summary>
        /// Raises the GotFocus event.
        /// </summary>
        protected override void OnGotFocus(EventArgs e)
        {
			base.OnGotFocus(e);
			
			m_Impl.OnGotFocus(e);
        }

        /// <summary>
        /// Raises the LostFocus event.
        /// </summary>
        protected override void OnLostFocus(EventArgs e)
        {
			base.OnLostFocus(e);

            m_Impl.OnLostFocus(e);
        }
		
        /// <summary>
        /// Raises the Paint event.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
			// The base is deliberately not called, so Paint event subscribers are never raised.
			// All drawing is done by the element.
			m_Impl.OnPaint(e);
     	}

		/// <summary>
		/// Raises the KeyDown event.
		/// </summary>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);

			m_Impl.OnKeyDown(e);
		}

		/// <summary>
		/// Raises the KeyPress event.
		/// </summary>
		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			base.OnKeyPress(e);

			m_Impl.OnKeyPress(e);
		}

		/// <summary>
		/// Raises the KeyUp event.
		/// </summary>
		protected override void OnKeyUp(KeyEventArgs e)
		{
			base.OnKeyUp(e);

			m_Impl.OnKeyUp(e);
		}

		/// <summary>
		/// Handles the WM_CONTEXTMENU Windows message.
		/// </summary>
		protected override bool OnWMContextMenu(ref Message m)
		{
			// If the base handles the message, for example by showing an assigned context menu,
			// the element never sees the request.
			if (base.OnWMContextMenu(ref m))
				return true;

			return m_Impl.OnContextMenuRequested(ref m);
		}

		/// <summary>
		/// Processes Windows messages.
		/// </summary>
		protected override void WndProc(ref Message m)
		{
			base.WndProc (ref m);
		}

		#endregion

        #region INUIElementHost Members
        void INUIElementHost.Update()
        {
            this.Update();
        }
        bool INUIElementHost.Focus()
        {
            return this.Focus();
        }
        Point INUIElementHost.PointToClient(Point a)
        {
            return this.PointToClient(a);
        }
        Point INUIElementHost.PointToScreen(Point a)
        {
            return this.PointToScreen(a);
        }
        Rectangle INUIElementHost.RectangleToScreen(Rectangle a)
        {
            return this.RectangleToScreen(a);
        }
        Rectangle INUIElementHost.RectangleToClient(Rectangle a)
        {
            return this.RectangleToClient(a);
        }
        Graphics INUIElementHost.CreateGraphics()
        {
            return this.CreateGraphics();
        }
        void INUIElementHost.PerformLayout()
        {
            this.PerformLayout();
        }
        bool INUIElementHost.Capture
        {
            get
            {
                return this.Capture;
            }
            set
            {
                this.Capture = value;
            }
        }
        Rectangle INUIElementHost.ClientRectangle
        {
            get 
            { 
                return this.ClientRectangle; 
            }
        }
        bool INUIElementHost.ContainsFocus
        {
            get 
            {
                return this.ContainsFocus;
            }
        }
        bool INUIElementHost.Enabled
        {
            get
            {
                return this.Enabled;
            }
            set
            {
                this.Enabled = value;
            }
        }
        bool INUIElementHost.CanFocus
        {
            get
            {
                return this.CanFocus;
            }
        }
        #endregion
    }
}
