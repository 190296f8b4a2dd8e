using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
	/// <summary>
	/// Class implementing NDropDownItem
	/// </summary>
	public class NDropDownItem : NToolItem, INDropDownItem, INTimerCallBack
	{
		/// <summary>
		/// Set when the drop down is shown and cleared when it is hidden; mouse down, up and move
		/// read it to tell an open drop down from a closed one.
		/// </summary>
		internal bool m_OpenedByArrowClick;

		[NonSerialized]
		internal INDropDownToolStrip m_DropDownStrip;
		[NonSerialized]
		internal INDropDownToolStrip m_PopupStrip;

		/// <summary>
		/// Gap in pixels between the arrow and the item edge, taken in addition to the padding when
		/// ArrowRect is placed.
		/// </summary>
		internal int m_nArrowOffset = 2;
		private static int s_DefaultArrowWidth = 4;
		private static int s_DefaultArrowPadding = 2;

		///////////////////////////////////////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NDropDownItem()
		{
		}

		#endregion

		#region Public

		/// <summary>
		/// Minimum size of the element
		/// </summary>
		public override Size MinimumSize
		{ 
			get
			{	
				if(m_Container == null)
					return base.MinimumSize;

				// Any layout not listed keeps a zero minimum size.
				Size minSize = new Size(0, 0);
				Size itemSize = m_Container.ItemSize;
				int arrowWidth = this.ArrowWidth;

				switch(m_Container.ItemLayout)
				{
					case ItemLayout.HorizontalStack : 
					case ItemLayout.HorizontalFlow : 
						// One pixel wider than the arrow, so with the default width of 4 a
						// horizontal item is at least 5 pixels wide and as tall as the container's
						// item size.
						minSize.Width = arrowWidth + 1; 
						minSize.Height = itemSize.Height; 
						break;

					case ItemLayout.VerticalStack : 
					case ItemLayout.VerticalFlow : 
						minSize.Width = itemSize.Width; 
						minSize.Height = arrowWidth + 1; 
						break;
				}

				return minSize;
			}
			set
			{ 
				base.MinimumSize = value;
			}
		}

		/// <summary>
		/// The DropDown of this item
		/// </summary>
		public INDropDownToolStrip DropDown
		{
			get
			{
				return m_DropDownStrip;
			}
			set
			{
				// Setting the same strip again raises no change notification.
				if(m_DropDownStrip == value)
					return;

				m_DropDownStrip = value;

				OnDropDownChanged(EventArgs.Empty);
			}
		}
		/// <summary>
		/// Show a drop down
		/// </summary>
		public void ShowDropDown()
		{
			// The strip is resolved before timers stop, so a strip coming from the command is used
			// when no strip is set on the item.
			INDropDownToolStrip strip = GetDropDown();

			// stop any timers
			NTimerManager.Instance.StopAll(this);

			// Set before the Before hook runs, so handlers and later mouse input already see the
			// item as open.
			m_OpenedByArrowClick = true;

			OnBeforeDropDown(EventArgs.Empty);

			// The shown strip is kept so HideDropDown hides this strip even if DropDown changes
			// while it is open.
			m_PopupStrip = strip;
			ShowDropDownCore(strip);

			OnAfterDropDown(EventArgs.Empty);
		}
		/// <summary>
		/// Hide the drop down if it is visible
		/// </summary>
		public void HideDropDown()
		{
			// Cleared first, so the item counts as closed even while the hide hooks run.
			m_OpenedByArrowClick = false;

			// stop any timers
			NTimerManager.Instance.StopAll(this);

			OnBeforeHideDropDown(EventArgs.Empty);

			HideDropDownCore(m_PopupStrip);

			OnAfterHideDropDown(EventArgs.Empty);
		}

		#endregion

		#region INTimerCallBack Implementation

		void INTimerCallBack.OnTimerTick(object sender, EventArgs e)
		{
			OnTimerTick(sender as NTimer);
		}

		#endregion

		#region Virtual Methods

		/// <summary>
		/// Event raised when the drop down changes
		/// </summary>
		protected virtual void OnDropDownChanged(EventArgs e)
		{
		}
		/// <summary>
		/// Event raised when the drop down direction changes
		/// </summary>
		protected virtual void OnDropDownDirectionChanged(EventArgs e)
		{
		}
		/// <summary>
		/// Event raised before the item is dropped down
		/// </summary>
		protected virtual void OnBeforeDropDown(EventArgs e)
		{
			if(m_Container == null)
				return;

			(m_Container as INToolStrip)?.OnBeforeItemDropDown(this);
		}
		/// <summary>
		/// Event raised after the item is dropped down
		/// </summary>
		protected virtual void OnAfterDropDown(EventArgs e)
		{
		}
		/// <summary>
		/// Event raised before the item is hidden
		/// </summary>
		protected virtual void OnBeforeHideDropDown(EventArgs e)
		{
		}
		/// <summary>
		/// Event raised after the item is hidden
		/// </summary>
		protected virtual void OnAfterHideDropDown(EventArgs e)
		{
		}
		/// <summary>
		/// Indicates if the item should drop down on mouse hover
		/// </summary>
		protected internal virtual bool ShouldDropDownOnMouseHover()
		{
			if(m_Container == null)
				return false;

			// Hover opens the item only when some item in the same container is already dropped
			// down, the way menu bars switch menus while one is open.
			return m_Container.FindItem(ItemState.DroppedDown) != null;
		}
		/// <summary>
		/// Protected virtual method. Called when a timer is ticked
		/// </summary>
		/// <param name="timer">Timer that is ticked</param>
		protected virtual void OnTimerTick(NTimer timer)
		{
			// A timer tick completes the hover delay started in the BeforeDrop state.
			SetItemState(ItemState.DroppedDown);
		}

		#endregion

		#region Protected virtual methods

		/// <summary>
		/// Retreives the drop down strip
		/// </summary>
		protected virtual INDropDownToolStrip GetDropDown()
		{
			// A strip set on the item wins over the one held by the drop-down command; null when
			// neither exists.
			if(m_DropDownStrip != null)
				return m_DropDownStrip;

			NDropDownCommand cmd = m_Command as NDropDownCommand;
			if(cmd != null)
				return cmd.m_DropDownStrip;

			return null;
		}
		/// <summary>
		/// Gets the drop down location for this item
		/// </summary>
		protected virtual Point GetDropDownLocation()
		{
			INUIElementHost host = this.Host;
			if(host == null)
				return Point.Empty;

			Rectangle rect = host.RectangleToScreen(m_Bounds);

			// Only BelowLeft yields a location; every other direction returns Point.Empty, as does
			// a missing host.
			switch(this.DropDownDirection)
			{
				case DropDownDirection.BelowLeft :
					return new Point(rect.Left, rect.Bottom);
			}

			return Point.Empty;
		}

		/// <summary>
		/// Response to a request to show the drop down
		/// </summary>
		/// <param name="strip">Strip to show</param>
		protected virtual void ShowDropDownCore(INDropDownToolStrip strip) 
		{ 
		}
		/// <summary>
		/// Response to a request to hide the drop down
		/// </summary>
		/// <param name="strip">Strip to hide</param>
		protected virtual void HideDropDownCore(INDropDownToolStrip strip) 
		{ 
		}
	
		#endregion
		
		#region Overrides

		/// <summary>
		/// Initializes the element with its default properties
		/// </summary>
		protected override void InitializeDefault()
		{	
			// call base
			base.InitializeDefault();

			// Hover opening waits for the timer by default.
			m_State[NElementStateMasks.m_iStateDelayBeforeDropDown] = true;

			// theme information
			m_PartStateInfo.ClassId = (int)ClassId.ToolStrip;
			m_PartStateInfo.PartId = (int)ToolStripPartId.DropDown;
			m_PartStateInfo.StateId = (int)ToolStripDropDownStateId.Normal;
		}
		/// <summary>
		/// Response to a request to set the item state
		/// </summary>
		/// <param name="state">State of the item</param>
		protected override void SetItemState(ItemState state)
		{
			// Repeating the current state does nothing, so no extra timer is started and the drop
			// down is not shown twice.
			if(state == _ItemState)
				return;

			if(state == ItemState.BeforeDrop)
			{
				// Starts a 250 ms delay; the tick moves the item to DroppedDown.
				NTimerManager.Instance.StartTimer(this, 250, 
					0, null);
			}
			else if(state == ItemState.DroppedDown)
			{
				ShowDropDown();
			}
			else if(_ItemState == ItemState.DroppedDown || 
				_ItemState == ItemState.BeforeDrop)
			{
				// Leaving DroppedDown or BeforeDrop for any other state hides the drop down and
				// stops the pending timer.
				HideDropDown();
			}
			
			// call base
			base.SetItemState(state);
		}
		/// <summary>
		/// Indicates whether a command can be assigned to this item
		/// </summary>
		/// <param name="comm">Command that should be assigned or null to check if the current command is correct</param>
		protected override bool CanAssignCommand(INCommand comm)
		{
			return comm is NDropDownCommand;
		}
		/// <summary>
		/// Response to MouseUp event
		/// </summary>
		/// <param name="e">Event arguments</param>
		protected override void ProcessMouseUp(NMouseEventArgs e)
		{
			if(e.NativeArgs.Button != this.ActionButton)
				return;

			// An open drop down keeps the press from acting as a click; only the capture is
			// released.
			if(m_OpenedByArrowClick)
			{
				this.ReleaseCapture();
				return;
			}
			
			base.ProcessMouseUp(e);
		}
		/// <summary>
		/// Response to MouseDown event
		/// </summary>
		/// <param name="e">Event arguments</param>
		protected override void ProcessMouseDown(NMouseEventArgs e)
		{
			if(e.NativeArgs.Button != this.ActionButton)
				return;

			// A second press on an open item closes it and leaves it hot, so presses toggle the
			// drop down.
			if(m_OpenedByArrowClick)
			{
				this.HideDropDown();
				this.SetItemState(ItemState.Hot);
			}
			else
				SetItemState(ItemState.DroppedDown);
		}
		/// <summary>
		/// Response to MouseEnter event
		/// </summary>
		/// <param name="e">Event arguments</param>
		protected override void ProcessMouseEnter(EventArgs e)
		{
			// do nothing if the item is droppedDown
			if(_ItemState == ItemState.DroppedDown)
				return;

			// only drop down on mouse hover if allowed
			bool shouldDropDownOnHover = this.ShouldDropDownOnMouseHover();
			if(!shouldDropDownOnHover)
			{
				// call base
				base.ProcessMouseEnter(e);
				return;
			}

			// set the appropriate state
			ItemState state;
			// Without the delay, hovering opens at once; with it, the item waits in BeforeDrop for
			// the timer.
			if(!m_State[NElementStateMasks.m_iStateDelayBeforeDropDown])
				state = ItemState.DroppedDown;
			else
				state = ItemState.BeforeDrop;

			SetItemState(state);
		}
		/// <summary>
		/// Response to MouseLeave event
		/// </summary>
		/// <param name="e">Event arguments</param>
		protected override void ProcessMouseLeave(EventArgs e)
		{
			// do nothing if the item is droppedDown
			if(_ItemState == ItemState.DroppedDown)
				return;

			// stop the timer if any
			if(_ItemState == ItemState.BeforeDrop)
				NTimerManager.Instance.StopAll(this);
			
			// call base
			base.ProcessMouseLeave(e);
		}

		/// <summary>
		/// Response to MouseMove event
		/// </summary>
		/// <param name="e">Event arguments</param>
		protected override void ProcessMouseMove(NMouseEventArgs e)
		{
			// Hot tracking is skipped while captured, while open, or while waiting for the delay,
			// so the state is not reset under these.
			if(m_State[NElementStateMasks.m_iStateCapture] || m_OpenedByArrowClick)
				return;

			if(_ItemState == ItemState.BeforeDrop)
				return;

			Point pt = new Point(e.NativeArgs.X, e.NativeArgs.Y);
			bool over = this.HitTest(pt, NHitTestContext.Default) ;

			this.SetItemState(over ? ItemState.Hot : ItemState.Normal);
		}
		/// <summary>
		/// Returns the state id from an item state
		/// </summary>
		protected override int StateIdFromItemState(ItemState state)
		{
			int stateId = -1;

			switch(state)
			{
				case ItemState.Disabled :
					stateId = (int)ToolStripDropDownStateId.Disabled;
					break;

				case ItemState.Normal :
					stateId = (int)ToolStripDropDownStateId.Normal;
					break;

				case ItemState.Hot :
					stateId = (int)ToolStripDropDownStateId.Hot;
					break;

				// The waiting state is drawn as pressed.
				case ItemState.BeforeDrop :
					stateId = (int)ToolStripDropDownStateId.HotBeforeDrop;
					break;

				case ItemState.DroppedDown :
					stateId = (int)ToolStripDropDownStateId.Dropped;
					break;
			}

			// States not listed map to -1.
			return stateId;
		}

		/// <summary>
		/// Calculates the prefered size of the element
		/// </summary>
		protected override Size CalcPreferredSize()
		{
			Size prefSize = base.CalcPreferredSize();
			if(!this.ShowArrow || m_Container == null)
				return prefSize;

			int arrowWidth = this.ArrowWidth;
			int arrowPadding = this.ArrowPadding;

			switch(m_Container.ItemLayout)
			{
				case ItemLayout.HorizontalStack:
				case ItemLayout.HorizontalFlow:
					// The arrow adds its width, padding on both sides and 2 pixels; with defaults
					// 4 + 2*2 + 2 = 10 pixels.
					prefSize.Width += arrowWidth + 2 * arrowPadding + 2;
					break;

				case ItemLayout.VerticalStack: 
				case ItemLayout.VerticalFlow: 
					prefSize.Height += arrowWidth + 2 * arrowPadding + 2;
					break;
			}

			return prefSize;
		}

		#endregion

		#region Helpers

		internal virtual Rectangle ArrowRect
		{
			get
			{
				Rectangle contentRect = m_Bounds;

				int width = 0;
				int	height = 0;
				int	left = 0;
				int	top = 0;

				NPadding padding = this.Padding; 

				int minArrowSize = this.ArrowWidth; 
				switch(this.Orientation)
				{
					case Orientation.Horizontal: 
						width = minArrowSize;
						// The arrow is twice as wide as tall; a width of 4 gives a 4x2 box
						// centered vertically at the right edge.
						height = minArrowSize / 2;

						top = contentRect.Top + (contentRect.Height - height) / 2;
						left = contentRect.Right - m_nArrowOffset - width - padding.Right;
						break;

					case Orientation.Vertical: 
						width = minArrowSize / 2;
						height = minArrowSize;

						// A vertical arrow is placed at the bottom edge with the dimensions
						// swapped.
						top = contentRect.Bottom - m_nArrowOffset - height - padding.Bottom;
						left = contentRect.Left + (contentRect.Width - width) / 2;
						break;
				}

				return new Rectangle(left, top, width, height);
			}
		}
		internal virtual Direction ArrowDirection
		{
			get
			{
				// Stays Unknown for any orientation not listed.
				Direction direction = Direction.Unknown;

				switch(Orientation)
				{
					case Orientation.Horizontal: 
						direction = Direction.Bottom;
						break;

					case Orientation.Vertical: 
						direction = Direction.Left;
						break;
				}

				return direction;
			}
		}
		
		#endregion
		
		#region Properties

		/// <summary>
		/// Gets or sets the direction in which the drop down should appear if any
		/// </summary>
		public virtual DropDownDirection DropDownDirection
		{
			get 
			{
				bool hasLocalValue;

				// Lookup order: local value, then a style value other than None, then the
				// container default, then BelowLeft.
				object val = m_Properties.GetValue(PropertyConstants.DropDownDirection,
					out hasLocalValue);

				if(hasLocalValue)
					return (DropDownDirection)val;

				if(m_PropertySource != null)
				{
					val = m_PropertySource.GetProperty(PropertyConstants.DropDownDirection);
					if(val is DropDownDirection)
					{
						DropDownDirection ddd = (DropDownDirection)val;
						if(ddd != DropDownDirection.Automatic)
							return ddd;
					}
				}

				if(m_Container != null)
					return m_Container.DefaultDropDownDirection;

				return DropDownDirection.BelowLeft;
			}
			set 
			{
				if(value == this.DropDownDirection)
					return;

				NPropertyChangingEventArgs args1 = new NPropertyChangingEventArgs(
					PropertyNames.PropDropDownDirection, value);

				OnPropertyChanging(args1);

				if(args1.Cancel)
					return;

				// Handlers may replace the new value, so the value from the args is stored.
				value = (DropDownDirection)args1.NewValue;

				// None removes the local value, so the style or container default applies again.
				if(value == DropDownDirection.Automatic)
					m_Properties.Remove(PropertyConstants.DropDownDirection);
				else
					m_Properties.SetValue(PropertyConstants.DropDownDirection, value);

				OnDropDownDirectionChanged(EventArgs.Empty);


				NPropertyChangedEventArgs args2 = new NPropertyChangedEventArgs(
					PropertyNames.PropDropDownDirection, PropertyConstants.DropDownDirection);

				OnPropertyChanged(args2);
			}
		}
		/// <summary>
		/// Gets or sets a value indicating if the drop down arrow should be visible
		/// </summary>
		public virtual bool ShowArrow
		{
			get 
			{
				bool hasLocalValue;

				object val = m_Properties.GetValue(PropertyConstants.ShowArrow, 
					out hasLocalValue);

				if(hasLocalValue)
					return (bool)val;

				if(m_PropertySource != null)
				{
					val = m_PropertySource.GetProperty(PropertyConstants.ShowArrow);
					if(val is bool) 
						return (bool)val;
				}

				return true;
			}
			set 
			{
				if(this.ShowArrow == value)
					return;

				NPropertyChangingEventArgs args1 = new NPropertyChangingEventArgs(
					PropertyNames.PropShowArrow, value);

				OnPropertyChanging(args1);

				if(args1.Cancel)
					return;

				bool newValue = (bool)args1.NewValue;

				// True equals the default, so the local value is removed instead of stored; a
				// style value then applies if present.
				if(newValue == true)
					m_Properties.Remove(PropertyConstants.ShowArrow);
				else
					m_Properties.SetValue(PropertyConstants.ShowArrow, newValue);


				NPropertyChangedEventArgs args2 = new NPropertyChangedEventArgs(
					PropertyNames.PropShowArrow, PropertyConstants.ShowArrow);

				OnPropertyChanged(args2);
			}
		}
		/// <summary>
		/// Gets or sets a value indicating the width of the drop down arrow
		/// </summary>
		public virtual int ArrowWidth
		{
			get 
			{
				bool hasLocalValue;

				object val = m_Properties.GetValue(PropertyConstants.ArrowWidth, out hasLocalValue);
				if(hasLocalValue)
					return (int)val;
				
				if(m_PropertySource != null)
				{
					val = m_PropertySource.GetProperty(PropertyConstants.ArrowWidth);
					if(val is int) return (int)val;
				}
			
				return s_DefaultArrowWidth;
			}
			set
			{
				if(this.ArrowWidth == value)
					return;

				NPropertyChangingEventArgs args1 = new NPropertyChangingEventArgs(
					PropertyNames.PropArrowWidth, value);

				OnPropertyChanging(args1);

				if(args1.Cancel)
					return;

				int newValue = (int)args1.NewValue;

				// Storing the default width drops the local value, so a style width, if any,
				// applies again.
				if(newValue == s_DefaultArrowWidth)
					m_Properties.Remove(PropertyConstants.ArrowWidth);
				else
					m_Properties.SetValue(PropertyConstants.ArrowWidth, newValue);


				NPropertyChangedEventArgs args2 = new NPropertyChangedEventArgs(
					PropertyNames.PropArrowWidth, PropertyConstants.ArrowWidth);

				OnPropertyChanged(args2);
			}
		}
		/// <summary>
		/// Gets or sets a value indicating the padding between the text and the arrow
		/// </summary>
		public virtual int ArrowPadding
		{
			get 
			{
				bool hasLocalValue;

				object val = m_Properties.GetValue(PropertyConstants.ArrowPadding, out hasLocalValue);
				if(hasLocalValue)
					return (int)val;
				
				if(m_PropertySource != null)
				{
					val = m_PropertySource.GetProperty(PropertyConstants.ArrowPadding);
					if(val is int) return (int)val;
				}
			
				return s_DefaultArrowPadding;
			}
			set
			{
				if(this.ArrowPadding == value)
					return;

				NPropertyChangingEventArgs args1 = new NPropertyChangingEventArgs(
					PropertyNames.PropArrowPadding, value);

				OnPropertyChanging(args1);

				if(args1.Cancel)
					return;

				int newValue = (int)args1.NewValue;

				// As with ArrowWidth, the default padding is not stored locally.
				if(newValue == s_DefaultArrowPadding)
					m_Properties.Remove(PropertyConstants.ArrowPadding);
				else
					m_Properties.SetValue(PropertyConstants.ArrowPadding, newValue);

				NPropertyChangedEventArgs args2 = new NPropertyChangedEventArgs(
					PropertyNames.PropArrowPadding, PropertyConstants.ArrowPadding);

				OnPropertyChanged(args2);
			}
		}

		/// <summary>
		/// Gets or sets a value indicating if a delay should occur before the item is dropped down
		/// </summary>
		public virtual bool DelayBeforeDropDown
		{
			get
			{
				return m_State[NElementStateMasks.m_iStateDelayBeforeDropDown];
			}
			set
			{
				m_State[NElementStateMasks.m_iStateDelayBeforeDropDown] = value;
			}
		}

		#endregion	
	}
}
