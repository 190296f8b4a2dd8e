using System;
using System.Drawing;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron
{
	namespace UI
	{ 
		#region NTrackElement

		/// <summary>
		/// NTrackElement contains a "thumb" element whose position indicates the element's value.
		/// </summary>
		public abstract class NTrackElement : NRangeElement, INTimerCallBack
		{
			#region Fields
			internal Orientation 	  m_Orientation;
			[NonSerialized]
			internal TrackElementMouseHitCode m_MouseHitCode;

			[NonSerialized]
			internal NThumbElement m_ThumbElement;

			[NonSerialized]
			internal Point		 	m_LastMouse;
			[NonSerialized]
			internal Point			m_ThumbMouseOffset;

			[NonSerialized]
			internal BitVector32	m_InternalFlags;

			// min size of the thumb on scrolling
			internal int			m_MinThumbSize;

			/// <summary>
			/// The first repeat waits 300 ms. After every tick the interval drops to 30 ms, so
			/// holding the mouse down gives an initial delay followed by fast repeats.
			/// </summary>
			static internal int			MIN_REFRESH_INTERVAL = 300;
			static internal int			MAX_REFRESH_INTERVAL = 30;

			/// <summary>
			/// The masks are chained, so each flag gets its own bit in m_InternalFlags.
			/// </summary>
			static internal int			TRACK_ELEM_REFRESH		= BitVector32.CreateMask();
			static internal int			SHAFT_BEFORE_TRACK_PRESSED 	= BitVector32.CreateMask(TRACK_ELEM_REFRESH);
			static internal int			SHAFT_AFTER_TRACK_PRESSED	= BitVector32.CreateMask(SHAFT_BEFORE_TRACK_PRESSED);		
			#endregion

			#region Constructors
			/// <summary>
			/// Constructor
			/// </summary>
			public NTrackElement()
			{
			}
			#endregion

			#region Overridden Public Methods

			/// <summary>
			/// Queries whether the specified node can be inserted at the specified location in the child sub-tree.
			/// By default Nevron.UI.NTrackElement can only accept Nevron.UI.NThumbElement as a child.
			/// </summary>
			/// <param name="index"></param>
			/// <param name="node"></param>
			/// <returns></returns>
			public override bool CanInsertChild(int index,INNode node)
			{
				// Only thumb elements are accepted as children. Derived elements widen this rule
				// and fall back to this check.
				return node is NThumbElement;
			}

			#endregion

			#region INTimerCallBack Implementation
			/// <summary>
			/// Called back by the NTimerManager from which the current element has been started as a timer
			/// </summary>
			/// <param name="sender">NTimer</param>
			/// <param name="e"></param>
			void INTimerCallBack.OnTimerTick(object sender, EventArgs e)
			{
				NTimer timer = (NTimer)sender;
				this.ProcessTimerTick(timer);
				
				// The interval is shortened after the first tick, which starts the fast repeat
				// phase.
				timer.Interval = MAX_REFRESH_INTERVAL;
			}
			#endregion

			#region Public Methods
			/// <summary>
			/// Gets the bounds of the track element shaft.
			/// </summary>
			/// <returns></returns>
			public virtual Rectangle GetShaftBounds()
			{
				return this.m_Bounds;
			}
			/// <summary>
			/// Gets the thumb track rectangle for the current hit test code.
			/// </summary>
			/// <returns></returns>
			public virtual Rectangle GetThumbTrackRect()
			{ 
				Rectangle rectShaft = this.GetShaftBounds();
				Rectangle rectThumb = this.m_ThumbElement.m_Bounds;

				Rectangle rectTrack = Rectangle.Empty;

				RightToLeft rtl = this.RightToLeft;

				switch (this.m_Orientation)
				{
					case Orientation.Horizontal:
						switch(this.m_MouseHitCode)
						{
							case TrackElementMouseHitCode.ShaftBeforeThumb:

								// In right-to-left layouts the horizontal shaft is mirrored. The
								// part before the thumb lies to its right.
								if(rtl == RightToLeft.No)
									rectTrack = new Rectangle(rectShaft.Left, rectShaft.Top, rectThumb.Left - rectShaft.Left, rectShaft.Height);
								else
									rectTrack = new Rectangle(rectThumb.Right, rectShaft.Top, rectShaft.Right - rectThumb.Right, rectShaft.Height);

								break;
							case TrackElementMouseHitCode.ShaftAfterThumb:

								if(rtl == RightToLeft.No)
									rectTrack = new Rectangle(rectThumb.Right, rectShaft.Top, rectShaft.Right - rectThumb.Right, rectShaft.Height);
								else
									rectTrack = new Rectangle(rectShaft.Left, rectShaft.Top, rectThumb.Left - rectShaft.Left, rectShaft.Height);

								break;
						}
						break;
					case Orientation.Vertical:
						switch (this.m_MouseHitCode)
						{
							case TrackElementMouseHitCode.ShaftBeforeThumb:
								rectTrack = new Rectangle(rectShaft.Left, rectShaft.Top, rectShaft.Width, rectThumb.Top - rectShaft.Top);
								break;
							case TrackElementMouseHitCode.ShaftAfterThumb:
								rectTrack = new Rectangle(rectShaft.Left, rectThumb.Bottom, rectShaft.Width, rectShaft.Bottom - rectThumb.Bottom);
								break;
						}
						break;
				}
				return rectTrack;
			}
			#endregion

			#region Overridables
			/// <summary>
			/// Called from the constructor to create the thumb element.
			/// </summary>
			/// <returns></returns>
			protected virtual NThumbElement CreateThumbInstance()
			{
				return new NThumbElement();
			}
			/// <summary>
			/// Called from the drawing method - PaintContent
			/// </summary>
			protected virtual void PaintShaft(NPaintContext context)
			{
			}
			/// <summary>
			/// Called from the drawing method - PaintContent
			/// </summary>
			protected virtual void PaintThumb(NPaintContext context)
			{
			}
			/// <summary>
			/// Called after Orientation property is changed.
			/// </summary>
			/// <param name="e"></param>
			protected virtual void OnOrientationChanged(EventArgs e)
			{
			}
			/// <summary>
			/// Gets the thumb size.
			/// </summary>
			/// <returns></returns>
			protected virtual Size GetThumbSize()
			{
				return Size.Empty;
			}
			/// <summary>
			/// Gets the thumb location.
			/// </summary>
			/// <returns></returns>
			protected virtual Point GetThumbLocation()
			{
				return Point.Empty;
			}
			/// <summary>
			/// Gets the logical position of the thumb based on a specified device (mouse) position.
			/// </summary>
			/// <param name="devicePos"></param>
			/// <returns></returns>
			protected virtual float GetThumbLogicalPosition(float devicePos)
			{
				
				Rectangle rectShaft = this.GetShaftBounds();
				Rectangle rectThumb = m_ThumbElement.m_Bounds;

				RectangleF rectShaftF = rectShaft;
				RectangleF rectThumbF = rectThumb;

				// The span between Maximum and Minimum is converted to float. When Maximum equals
				// Minimum, pixelPerUnit becomes infinite or NaN.
				float range = this.m_Maximum - this.m_Minimum;

				float pixelRemained = 0;		
				float pixelPerUnit =  0.0f;
				float logicalPos = 0.0f; 
								
				switch (this.m_Orientation)
				{
					case Orientation.Horizontal:
						// m_ThumbMouseOffset is subtracted so the thumb keeps the point where it
						// was grabbed under the mouse rather than jumping to its left edge.
						devicePos -= rectShaft.Left + this.m_ThumbMouseOffset.X ;
						pixelRemained = rectShaftF.Width - rectThumbF.Width;
						// Example: a shaft 200 px wide with a 20 px thumb and a range of 0..100
						// leaves 180 px, or 1.8 px per unit. A mouse 90 px past the grab point
						// gives a position of 50.
						pixelPerUnit = pixelRemained / range;

						// The result is a position relative to Minimum, not an absolute value.
						logicalPos = devicePos / pixelPerUnit ;

						if(this.RightToLeft == RightToLeft.Yes)
							logicalPos = range - logicalPos;

						break;
					case Orientation.Vertical:
						devicePos -= rectShaft.Top + this.m_ThumbMouseOffset.Y ;
						pixelRemained = rectShaftF.Height - rectThumbF.Height;
						pixelPerUnit = pixelRemained / range;

						// The vertical axis is inverted: the top of the shaft maps to the full
						// range and the bottom maps to 0.
						logicalPos = (float)( range - devicePos / pixelPerUnit);
						break;
				}

				return logicalPos;
			}
			/// <summary>
			/// Gets the value which corresponds to a specified mouse position.
			/// </summary>
			/// <param name="devicePos"></param>
			/// <returns></returns>
			protected virtual int GetValue(float devicePos)
			{
				return -1;
			}
			/// <summary>
			/// Clamps the proposed thumb size.
			/// </summary>
			protected virtual void ClampThumbSize(ref Size proposed)
			{
				// The thumb always fills the shaft across its thickness, and along the shaft it is
				// never longer than the shaft.
				Rectangle rectShaft = this.GetShaftBounds();

				switch (this.m_Orientation)
				{
					case Orientation.Horizontal:
						proposed.Height = rectShaft.Height;
						proposed.Width = Math.Min(proposed.Width, rectShaft.Width);
						break;
					case Orientation.Vertical:
						proposed.Width = rectShaft.Width;
						proposed.Height = Math.Min(proposed.Height, rectShaft.Height);
						break;
				}
			}
			/// <summary>
			/// Clamps the proposed thumb location.
			/// </summary>
			protected virtual void ClampThumbLocation(ref Point proposed, Size final)
			{
				Rectangle rectShaft = this.GetShaftBounds();
				switch (this.m_Orientation)
				{
					case Orientation.Horizontal:
						proposed.X = Math.Max (rectShaft.X, proposed.X);
						// Clamps to the shaft start first and to the far end last, so a thumb as
						// large as the shaft ends up at the shaft start.
						proposed.X = Math.Min (rectShaft.Right - final.Width, proposed.X);
						break;
					case Orientation.Vertical:
						proposed.Y = Math.Max (rectShaft.Y, proposed.Y);
						proposed.Y = Math.Min (rectShaft.Bottom - final.Height, proposed.Y);
						break;

				}
			}
			/// <summary>
			/// Moves thumb so that it is placed at the mouse position
			/// </summary>
			/// <param name="e"></param>
			protected internal virtual void MoveThumb(NMouseEventArgs e)
			{
				Rectangle rectShaft = this.GetShaftBounds();
				Point mouse = new Point(e.NativeArgs.X, e.NativeArgs.Y);
				Rectangle rectThumb = this.m_ThumbElement.m_Bounds;

				int newValue;
				int iNewValue = -1;

				switch (this.m_Orientation)
				{
					case Orientation.Horizontal:
						// Movement only along the other axis is ignored, so the value is
						// recalculated only when the coordinate along the orientation changes.
						if(mouse.X != this.m_LastMouse.X)
						{
							// The logical position is rounded, added to Minimum, and then
							// passed to OnValueUpdateRequested, which clamps it.
							newValue = (int)(this.m_Minimum + Math.Round(this.GetThumbLogicalPosition(mouse.X)) );
							iNewValue = newValue;
						}
						break;
					case Orientation.Vertical:
						if(mouse.Y != this.m_LastMouse.Y )
						{
							newValue = (int)(this.m_Minimum + Math.Round(this.GetThumbLogicalPosition(mouse.Y)) );
							iNewValue = newValue;
						}
					break;
				}

				// The last mouse position is stored even when no update follows, so the next move
				// compares against this one.
				this.m_LastMouse = mouse;

				// -1 means no movement along the axis. A rounded position of exactly -1 is treated
				// the same way.
				if(iNewValue == -1 || iNewValue == this.Value)
					return;

				NValueUpdateEventArgs ea = new NValueUpdateEventArgs(ValueUpdateCode.MouseMove, iNewValue);
				this.OnValueUpdateRequested (ea);
				
			}
			/// <summary>
			/// Takes action when the mouse is down on the shaft that is before the thumb
			/// </summary>
			/// <param name="e"></param>
			protected virtual void OnShaftBeforeThumbMouseDown(NMouseEventArgs e)
			{
				// A hidden thumb means the shaft is too small or the element is disabled, so
				// clicks on the shaft do nothing.
				if(!this.m_ThumbElement.Visible)
					return;

				// One page step is taken immediately. The timer then repeats it while the mouse
				// stays held over the track area.
				this.m_InternalFlags[TRACK_ELEM_REFRESH] = true;
				this.m_InternalFlags[SHAFT_BEFORE_TRACK_PRESSED] = true;

				NValueUpdateEventArgs ea = new NValueUpdateEventArgs(ValueUpdateCode.LargeChangeDecrement, this.Value - this.m_LargeChange);
				this.OnValueUpdateRequested(ea);
				
				// And prepare a timer to call us
				NTimerManager.Instance.StartTimer (this, MIN_REFRESH_INTERVAL, 0, null);
			}
			/// <summary>
			/// Takes action when the mouse is down on the shaft that is after the thumb
			/// </summary>
			/// <param name="e"></param>
			protected virtual void OnShaftAfterThumbMouseDown(NMouseEventArgs e)
			{
				if(!this.m_ThumbElement.Visible)
					return;

				this.m_InternalFlags[TRACK_ELEM_REFRESH] = true;
				this.m_InternalFlags[SHAFT_AFTER_TRACK_PRESSED] = true;

				NValueUpdateEventArgs ea = new NValueUpdateEventArgs(ValueUpdateCode.LargeChangeIncrement, this.Value + this.m_LargeChange);
				this.OnValueUpdateRequested(ea);
				
				// And prepare a timer to call us
				NTimerManager.Instance.StartTimer (this, MIN_REFRESH_INTERVAL, 0, null);
			}
			/// <summary>
			/// Calculates the mouse hit code at a given position.
			/// <remarks>
			/// Overrides do not have to call this method.
			/// </remarks>
			/// </summary>
			/// <param name="e"></param>
			/// <returns></returns>
			protected virtual TrackElementMouseHitCode GetMouseHitTestCode(NMouseEventArgs e)
			{
				if(!this.m_ThumbElement.Visible)
					return TrackElementMouseHitCode.Nowhere;
	
				Point mouse = new Point(e.NativeArgs.X, e.NativeArgs.Y);

				// The thumb is tested first, so a click on the thumb is never classified as a
				// click on the shaft.
				if(this.m_ThumbElement.HitTest(mouse, NHitTestContext.Default))
					return TrackElementMouseHitCode.Thumb;

				Rectangle rectShaft = this.GetShaftBounds();
				
				if(!rectShaft.Contains(mouse))
					return TrackElementMouseHitCode.Nowhere;

				Rectangle rectThumb = this.m_ThumbElement.m_Bounds;

				bool shaftBeforeThumb = false;
				RightToLeft rtl = this.RightToLeft;

				switch (this.m_Orientation)
				{
					case Orientation.Horizontal:
						// In right-to-left layouts, points to the right of the thumb count as
						// before it.
						shaftBeforeThumb = rtl == RightToLeft.No ? (mouse.X < rectThumb.X) : (mouse.X > rectThumb.X);
						break;
					case Orientation.Vertical:
						shaftBeforeThumb = mouse.Y < rectThumb.Y;
						break;
				}
	
				if(shaftBeforeThumb)
					return TrackElementMouseHitCode.ShaftBeforeThumb;
				else
					return TrackElementMouseHitCode.ShaftAfterThumb;
			}
			/// <summary>
			/// Determines whether thumb should be moved on timer tick, while the mouse is down.
			/// </summary>
			/// <returns></returns>
			protected virtual bool ShouldMoveThumbOnTracking()
			{
				if(this.m_ThumbElement == null)
					return false;

				// Page stepping pauses once the thumb has moved past the mouse, so the thumb stops
				// under a held pointer instead of overshooting.
				return this.GetThumbTrackRect().Contains(this.m_ThumbElement.ClientMouse);
			}
			/// <summary>
			/// Gets whether thumb is visible
			/// </summary>
			/// <returns></returns>
			protected virtual bool GetThumbVisibile()
			{
				if(!this.Enabled)
					return false;

				Rectangle rectShaft = this.GetShaftBounds();

				bool ret = false;
				switch (this.m_Orientation)
				{
					case Orientation.Horizontal:
						// The thumb is shown only when the shaft is longer than m_MinThumbSize,
						// which is 8 by default.
						ret = rectShaft.Width > this.m_MinThumbSize;
						break;
					case Orientation.Vertical:
						ret = rectShaft.Height > this.m_MinThumbSize;
						break;
				}
				return ret;
			}
			/// <summary>
			/// Handles the Timer ticks.
			/// </summary>
			protected virtual void ProcessTimerTick(NTimer timer)
			{
				switch (this.m_MouseHitCode)
				{
					case TrackElementMouseHitCode.Nowhere:
					// Dragging the thumb is driven by mouse moves, not by the timer.
					case TrackElementMouseHitCode.Thumb:		
						return;

					case TrackElementMouseHitCode.ShaftBeforeThumb:
					case TrackElementMouseHitCode.ShaftAfterThumb:
			
						if(!this.ShouldMoveThumbOnTracking())
							return;

						NValueUpdateEventArgs ea;

						if(this.m_MouseHitCode == TrackElementMouseHitCode.ShaftBeforeThumb)
							ea = new NValueUpdateEventArgs(ValueUpdateCode.LargeChangeDecrement, this.Value - this.m_LargeChange);
						else
							ea = new NValueUpdateEventArgs(ValueUpdateCode.LargeChangeIncrement, this.Value + this.m_LargeChange);

						this.OnValueUpdateRequested(ea);
						break;
				}
			}
			#endregion

			#region Protected Overridden Methods


			/// <summary>
			/// Called from the constructor. The default implementation creates and adds the thumb element.
			/// </summary>
			protected override void InitializeDefault()
			{
				base.InitializeDefault ();

				this.m_MinThumbSize = 8;
				this.m_InternalFlags = new BitVector32();
				this.m_MouseHitCode = TrackElementMouseHitCode.Nowhere;
				// The thumb is created through the virtual factory and added as a child, so
				// CanInsertChild must accept the type it returns.
				this.m_ThumbElement = this.CreateThumbInstance();
				this.AddChild(this.m_ThumbElement);
			}
			/// <summary>
			/// Stops all timers started for this element.
			/// </summary>
			protected override void PerformDispose()
			{
				base.PerformDispose ();
				// Stops pending repeat timers so none fires on the disposed element.
				NTimerManager.Instance.StopAll(this);
			}
			/// <summary>
			/// NTrackElement overrides this method to call PaintShaft and, if the thumb is visible, PaintThumb.
			/// </summary>
			/// <param name="context">The graphics context to draw in.</param>
			protected override void PaintContent(NPaintContext context)
			{
				this.PaintShaft(context);

				if(this.m_ThumbElement.Visible)
					this.PaintThumb(context);


			}
			/// <summary>
			/// NTrackElement overrides this method to check the mouse hit test code and invoke OnShaftBeforeThumbMouseDown,
			/// OnShaftAfterThumbMouseDown or store the m_ThumbMouseOffset point.
			/// </summary>
			/// <param name="e"></param>
			protected override void ProcessMouseDown(NMouseEventArgs e)
			{
				// The hit code is stored before base processing, so the capture and state changes
				// made by base already see the current hit region.
				this.m_MouseHitCode = this.GetMouseHitTestCode(e);
				base.ProcessMouseDown (e);

				// Only the action button starts dragging or page stepping. Other buttons still
				// update the hit code.
				if(e.NativeArgs.Button != this.ActionButton)
					return;

				switch (this.m_MouseHitCode)
				{
					case TrackElementMouseHitCode.Thumb:

						Point mouse = new Point(e.NativeArgs.X, e.NativeArgs.Y);
						this.m_LastMouse = mouse;
						// The grab offset from the thumb's top-left corner is later used by
						// GetThumbLogicalPosition.
						this.m_ThumbMouseOffset = new Point(mouse.X - this.m_ThumbElement.m_Bounds.X, mouse.Y - this.m_ThumbElement.m_Bounds.Y);

						return;
	
					case TrackElementMouseHitCode.ShaftBeforeThumb:
						
						this.OnShaftBeforeThumbMouseDown(e);
						
						return;

					case TrackElementMouseHitCode.ShaftAfterThumb:
						
						this.OnShaftAfterThumbMouseDown(e);

						break;

					case TrackElementMouseHitCode.Nowhere:
						return;

				}
			}
			/// <summary>
			/// NTrackElement overrides this method to stops all started timers and invalidates the shaft.
			/// </summary>
			/// <param name="e"></param>
			protected override void ProcessMouseUp(NMouseEventArgs e)
			{
				// Releasing the mouse ends any repeat and any drag. The last-mouse position and
				// hit code are reset so the next press starts fresh.
				NTimerManager.Instance.StopAll(this);

				this.m_LastMouse = Point.Empty;
				bool invalidate = this.m_MouseHitCode == TrackElementMouseHitCode.ShaftAfterThumb 
					|| this.m_MouseHitCode == TrackElementMouseHitCode.ShaftBeforeThumb;

				this.m_MouseHitCode = TrackElementMouseHitCode.Nowhere;

				if(invalidate)
					this.Invalidate(this.GetShaftBounds());

				base.ProcessMouseUp (e);
			}
			/// <summary>
			/// Called when property is changed
			/// </summary>
			/// <param name="e">NPropertyChangedEventArgs</param>
			protected override void OnPropertyChanged(NPropertyChangedEventArgs e)
			{
				base.OnPropertyChanged (e);

				if(e.PropId == PropertyConstants.Orientation)
					this.OnOrientationChanged(EventArgs.Empty);
			}
			/// <summary>
			/// Performs layout of the current element. Needs to be overridden
			/// to layout the m_ThumbElement.
			/// </summary>
			protected override void PerformLayoutCore()
			{
				Point location = this.GetThumbLocation();
				Size size = this.GetThumbSize();

				// The size is clamped before the location, because the location clamp needs the
				// final size to keep the thumb inside the shaft.
				this.ClampThumbSize(ref size);
				this.ClampThumbLocation(ref location, size);

				this.m_ThumbElement.Bounds = new Rectangle(location, size);
			}
			/// <summary>
			/// NTrackElement implements OnBoundsChanged to check the visibility of the thumb element and update
			/// it accordingly
			/// </summary>
			protected override void OnBoundsChanged(EventArgs e, BoundsChangedMask mask)
			{
				base.OnBoundsChanged (e, mask);
				// Thumb visibility depends on the shaft size and the enabled state, so it is
				// recomputed whenever either changes.
				this.m_ThumbElement.Visible = this.GetThumbVisibile();
			}
			/// <summary>
			/// Called when element becomes enabled or disabled
			/// </summary>
			protected internal override void OnEnabledChanged(EventArgs e)
			{
				base.OnEnabledChanged (e);
				this.m_ThumbElement.Visible = this.GetThumbVisibile();
			}
			#endregion

			#region Properties
			
			/// <summary>
			/// Gets or sets the orientation of the track element.
			/// </summary>
			[Description("Gets or sets the orientation of the track element.")]
			public virtual Orientation Orientation
			{
				get
				{
					return this.m_Orientation;
				}
				set
				{
					if(this.Orientation == value)
						return;

					NPropertyChangingEventArgs ea = new NPropertyChangingEventArgs(PropertyNames.PropOrientation, value);
					this.OnPropertyChanging (ea);
					if(ea.Cancel)
						return;
					value = (Orientation)ea.NewValue;
				
					this.m_Orientation = value;
					this.OnPropertyChanged (new NPropertyChangedEventArgs(PropertyNames.PropOrientation, PropertyConstants.Orientation));
				}
			}
			/// <summary>
			/// Gets the thumb element.
			/// </summary>
			[Browsable(false)]
			[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			public NThumbElement Thumb
			{
				get
				{
					return this.m_ThumbElement;
				}
			}
			/// <summary>
			/// Determines whether serialization should be performed
			/// </summary>
			protected virtual bool ShouldSerializeOrientation()
			{
				return this.m_Orientation != Orientation.Horizontal ;
			}
			#endregion
		}
		#endregion
	}
}
