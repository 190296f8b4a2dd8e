using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Abstract base that routes mouse input to an element: every entry point first asks
	/// CanInterceptMouseInput, so a disabled element gets no enter, leave, down, move, up, wheel or
	/// context-menu processing at all.
	/// </summary>
	[Serializable]
	public abstract class NMouseInputElement : NKeyboardInputElement, INMouseInputElement
	{			
		#region Constructors
		public NMouseInputElement()
		{
		}
		#endregion
		
		#region Events

		/// <summary>
		/// Key into the shared Events list; one static key serves every instance, so handlers are
		/// stored per instance but looked up by this object.
		/// </summary>
		static object EventClick = new object();
		public event System.EventHandler Click
		{
			add
			{
				Events.AddHandler(EventClick, value);
			}
			remove
			{
				Events.RemoveHandler(EventClick, value);
			}
		}
		#endregion

		#region INMouseInputElement implementation

		bool _FocusOnMouseDown = false;

		void INMouseInputElement.OnMouseEnter(EventArgs e)
		{
			// When input is blocked the entered flag is not set, so a later leave may arrive for
			// an element that never recorded the enter.
			if (!CanInterceptMouseInput())
				return;
			
			m_State[NElementStateMasks.m_iStateMouseEntered] = true;
			ProcessMouseEnter(e);
		}
		void INMouseInputElement.OnMouseLeave(EventArgs e)
		{		
			if (!CanInterceptMouseInput())
				return;
			
			m_State[NElementStateMasks.m_iStateMouseEntered] = false;
			ProcessMouseLeave(e);
		}
		void INMouseInputElement.OnMouseDown(NMouseEventArgs e)
		{
			if (!CanInterceptMouseInput())
				return;
			
			// When allowed, capture is taken before the Process hook runs, so a derived
			// ProcessMouseDown already sees IsMouseCaptured as true.
			if (AllowCapture)
				SetCaptureCore();
			if (_FocusOnMouseDown)
				Focus();;
			ProcessMouseDown(e);
		}
		void INMouseInputElement.OnMouseMove(NMouseEventArgs e)
		{
			if (!CanInterceptMouseInput())
				return;
			
			ProcessMouseMove(e);
		}
		void INMouseInputElement.OnMouseUp(NMouseEventArgs e)
		{
			if (!CanInterceptMouseInput())
				return;
			
			// Capture is released before ProcessMouseUp, so derived handlers see IsMouseCaptured
			// as false during mouse up.
			ReleaseCapture();			
		
			ProcessMouseUp(e);

			// process the right event
			if (e.NativeArgs.Button != ActionButton)
				return;

			Point clientMouse = new Point(e.NativeArgs.X, e.NativeArgs.Y);
			// The release point must still hit the element, so pressing here and releasing outside
			// raises no click.
			if (!this.HitTest(clientMouse, NHitTestContext.Default))
				return;

			// Clicks counts from the native event: 1 raises Click, 2 raises OnDoubleClick, and 3
			// or more raise neither.
			if (e.NativeArgs.Clicks == 1)
				this.OnClick(EventArgs.Empty);
			else if (e.NativeArgs.Clicks == 2)
				this.OnDoubleClick(EventArgs.Empty);
		}
		void INMouseInputElement.OnMouseWheel(NMouseEventArgs e)
		{
			if (!CanInterceptMouseInput())
				return;
			
			ProcessMouseWheel(e);
		}
		void INMouseInputElement.OnContextMenuRequest(NContextMenuEventArgs e)
		{
			if (!CanInterceptMouseInput())
				return;
			
			this.ProcessContextMenuRequest(e);
		}
		#endregion

		#region Public & Protected methods
		/// <summary>
		/// Returns a cursor to be associated with this element for the specified client point.
		/// </summary>
		/// <param name="pt"></param>
		/// <returns></returns>
		public virtual Cursor QueryCursor(Point pt)
		{			
			// Returns null rather than a default cursor when the point misses, so callers can fall
			// back to another element's cursor.
			if (HitTest(pt, NHitTestContext.Default))
				return this.Cursor;

			return null;
		}
		/// <summary>
		/// Gets a Point structure containing the client coordinates of the mouse, relative to this element.
		/// </summary>
		/// <img src = "Element_Coordinate_Systems.png" />
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual Point ClientMouse
		{
			get
			{
				// Base element has no host to ask, so it always reports the origin; NUIElement
				// overrides this when a host is cached.
				return Point.Empty;
			}
		}
		/// <summary>
		/// Sets the mouse capture on this element.
		/// </summary>
		public void SetCapture()
		{
			// Public capture honours the input gate, unlike the internal SetCaptureCore call on
			// mouse down, which runs after the same check.
			if (!CanInterceptMouseInput())
				return;
			
			SetCaptureCore();
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the cursor to be displayed when the mouse moves over the element.
		/// </summary>
		[DescriptionAttribute("Gets or sets the cursor to be displayed when the mouse moves over the element.")]
		public virtual Cursor Cursor
		{
			get
			{ 
				bool propSet;
				// Only a non-default cursor is stored; an absent entry means Cursors.Default.
				object val = m_Properties.GetValue(PropertyConstants.Cursor, out propSet);
				if (propSet)
					return (Cursor)val;
				return Cursors.Default;
			}
			set
			{
				// Compares against the resolved value, so assigning Cursors.Default when nothing
				// is stored raises no change events.
				if (Cursor == value)
					return;
						
				NPropertyChangingEventArgs args = new NPropertyChangingEventArgs(PropertyNames.PropCursor, value);
				OnPropertyChanging(args);
				if (args.Cancel)
					return;
				
				// Listeners of PropertyChanging may replace the value, so the stored value is read
				// back from the args.
				Cursor newValue = (Cursor)args.NewValue;
				if (newValue == Cursors.Default)
					m_Properties.Remove(PropertyConstants.Cursor);
				else
					m_Properties.SetValue(PropertyConstants.Cursor, newValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropCursor, PropertyConstants.Cursor));
			}
		}
		/// <summary>
		/// Gets or sets the button which is interpreted as the "Action" one. The default action button is MouseButtons.Left.
		/// </summary>
		[DescriptionAttribute("Gets or sets the button which is interpreted as the \"Action\" one. The default action button is MouseButtons.Left.")]
		public virtual MouseButtons ActionButton
		{
			get
			{ 
				bool propSet;
				// Unset values inherit from the parent mouse-input element, and Left is used only
				// when no such parent exists.
				object val = m_Properties.GetValue(PropertyConstants.ActionButton, out propSet);
				if (propSet)
					return (MouseButtons)val;

				INMouseInputElement pInput = ParentNode as INMouseInputElement;
				if (pInput != null)
					return pInput.ActionButton;
				
				return MouseButtons.Left;
			}
			set
			{				
				if (ActionButton == value)
					return;
						
				NPropertyChangingEventArgs args = new NPropertyChangingEventArgs(PropertyNames.PropActionButton, value);
				OnPropertyChanging(args);
				if (args.Cancel)
					return;
				
				MouseButtons newValue = (MouseButtons)args.NewValue;
				// Assigning Left removes the local entry, which makes the element inherit again; a
				// child under a parent set to Right then reports Right, not Left.
				if (newValue == MouseButtons.Left)
					m_Properties.Remove(PropertyConstants.ActionButton);
				else
					m_Properties.SetValue(PropertyConstants.ActionButton, newValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropActionButton, PropertyConstants.ActionButton));
			}
		}
		/// <summary>
		/// Releases an existing mouse capture.
		/// </summary>
		public virtual void ReleaseCapture()
		{
			m_State[NElementStateMasks.m_iStateCapture] = false;		
			// Clears the global capture slot only if this element owns it, so releasing a
			// non-owner leaves another element's capture intact.
			if (NElementManager.CaptureElement == this)
				NElementManager.m_CaptureElement = null;
		}
		/// <summary>
		/// Gets a value indicating whether the current element captures mouse input.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool IsMouseCaptured
		{
			get{ return m_State[NElementStateMasks.m_iStateCapture]; }
		}
		/// <summary>
		/// Gets or sets a value indicating whether the element can capture the mouse.
		/// </summary>
		[Description("Gets or sets a value indicating whether the element can capture the mouse.")]
		public virtual bool AllowCapture
		{
			get
			{
				return m_State[NElementStateMasks.m_iStateAllowCapture];
			}
			set
			{
				if (m_State[NElementStateMasks.m_iStateAllowCapture] == value)
					return;
				
				m_State[NElementStateMasks.m_iStateAllowCapture] = value;
			}
		}
		/// <summary>
		/// Gets a value indicating whether the mouse is over this elements.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool IsMouseOver
		{
			get
			{ 	
				// Uses ClientMouse, which stays at the origin for the base class, so the result is
				// only meaningful where ClientMouse is overridden.
				return HitTest(ClientMouse, NHitTestContext.Default);
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the mouse input is enabled for this element.
		/// </summary>
		[Description("Gets or sets a value indicating whether the mouse input is enabled for this element.")]
		public virtual bool MouseInputEnabled
		{
			get
			{
				return m_State[NElementStateMasks.m_iStateMouseInputEnabled];
			}
			set
			{
				m_State[NElementStateMasks.m_iStateMouseInputEnabled] = value;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the element should get focus when the mouse clicks over it.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool FocusOnMouseDown
		{
			get{ return _FocusOnMouseDown; }
			set{ _FocusOnMouseDown = value; }
		}
		#endregion

		#region Implementation
		/// <summary>
		/// Processes the mouse enter event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void ProcessMouseEnter(EventArgs e)
		{
		}
		/// <summary>
		/// Processes the mouse leave event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void ProcessMouseLeave(EventArgs e)
		{		
			// Clears the flag again because this hook can be called directly, not only through
			// OnMouseLeave.
			m_State[NElementStateMasks.m_iStateMouseEntered] = false;
		}
		/// <summary>
		/// Processes the mouse down event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void ProcessMouseDown(NMouseEventArgs e)
		{
		}
		/// <summary>
		/// Processes the mouse move event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void ProcessMouseMove(NMouseEventArgs e)
		{
		}
		/// <summary>
		/// Processes the mouse up event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void ProcessMouseUp(NMouseEventArgs e)
		{
		}
		/// <summary>
		/// Processes the mouse wheel event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void ProcessMouseWheel(NMouseEventArgs e)
		{
		}
		/// <summary>
		/// Processes the context menu request event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void ProcessContextMenuRequest(NContextMenuEventArgs e)
		{
			// Bubbles the request to the parent container until some handler marks it handled.
			if (e.Handled)
				return;

			INUINodeContainer parentContainer = ParentNode as INUINodeContainer;
			if (parentContainer == null)
				return;

			parentContainer.OnChildContextMenuRequested(this, e);
		}
		/// <summary>
		/// Sets the mouse capture to this element.
		/// </summary>
		protected virtual void SetCaptureCore()
		{	
			// Only one element can hold capture at a time; the previous owner is released first so
			// its StateCapture flag does not stay set.
			if (NElementManager.CaptureElement != null && NElementManager.CaptureElement != this)
				NElementManager.CaptureElement.ReleaseCapture();

			m_State[NElementStateMasks.m_iStateCapture] = true;
			NElementManager.m_CaptureElement = this;
		}
		#endregion
		
		#region Protected overrides

		protected virtual void OnClick(EventArgs e)
		{
			// call the handler
			EventHandler eh = Events[EventClick] as EventHandler;
            if (eh != null)
                eh(this, e);
		}
		protected virtual void OnDoubleClick(EventArgs e)
		{
		}
		
		protected virtual bool CanInterceptMouseInput()
		{
			return m_State[NElementStateMasks.m_iStateMouseInputEnabled];
		}
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			m_State[NElementStateMasks.m_iStateAllowCapture] = true;
			m_State[NElementStateMasks.m_iStateMouseInputEnabled] = true;
			m_State[NElementStateMasks.m_iStateCapture] = false;
		}
		protected override void OnVisibleChanged(EventArgs e)
		{
			base.OnVisibleChanged (e);

			// A hidden element must not keep capture, or it would go on receiving mouse input
			// while invisible.
			if (IsMouseCaptured)
				ReleaseCapture();
		}
		#endregion

		#region Property serialization methods
		protected virtual bool ShouldSerializeAllowCapture()
		{
			// Capture is allowed by default, so only a false value is written out.
			return !m_State[NElementStateMasks.m_iStateAllowCapture];
		}
		protected virtual bool ShouldSerializeActionButton()
		{
			return ActionButton != MouseButtons.Left;
		}
		protected virtual bool ShouldSerializeMouseInputEnabled()
		{
			return !m_State[NElementStateMasks.m_iStateMouseInputEnabled];
		}
		protected virtual bool ShouldSerializeCursor()
		{
			// Matches the setter, which stores nothing for Cursors.Default.
			return this.Cursor != Cursors.Default;
		}
		#endregion
	};
}
