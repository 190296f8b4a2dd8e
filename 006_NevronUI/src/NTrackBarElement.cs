using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;

using Nevron.Utility;
namespace Nevron.UI
{
	#region NTrackBarElement
	/// <summary>
	/// A track shows a scale of numerical values, and allows the user to select a discrete value from the scale.
	/// </summary>
	public class NTrackBarElement : NTrackElement
	{
		#region Constructors
		/// <summary>
		/// Default constructor.
		/// </summary>
		public NTrackBarElement() : base()
		{
		}
		#endregion

		#region Fields
		internal int m_iTickFrequency;
		internal int m_iTickHeight;
		internal ShaftStyle m_ShaftStyle;

		internal Size m_TrackThumbSize;
		internal TickStyle m_TickStyle;
		internal static int m_iTickHeightDef = 2;

		internal ThumbStyle m_ThumbStyle;
		#endregion

		#region Overridden Members
		#region GetShaftBounds
		/// <summary>
		/// Gets the bounds of the track shaft. If the MouseObject bounds are not empty, it is used 
		/// in rendering and hit testing.
		/// </summary>
		/// <returns>If there are styles to layout the track shaft, the desired bounds of the element's 
		/// shaft. Otherwise an emptyRectangle(default).</returns>
		public override Rectangle GetShaftBounds()
		{
			Size shaftSize = this.CalcShaftSize();
			Rectangle trackRect = this.LayoutRectangle;

			int left = 0;
			int top  = 0;

			switch(m_Orientation)
			{
				case Orientation.Horizontal:
					// The shaft starts half a thumb width plus the tick gap inside the track, so
					// the thumb's centre can reach both ends of the shaft.
					left = trackRect.Left + m_TrackThumbSize.Width/2 + m_iTickHeightDef;
					top = Math.Max(trackRect.Top, trackRect.Top + (trackRect.Height - shaftSize.Height)/2);

					break;
				case Orientation.Vertical:
					left = Math.Max(trackRect.Left, trackRect.Left + (trackRect.Width - shaftSize.Width)/2);
					// For vertical layout the thumb's Width is its length along the shaft;
					// GetThumbSize swaps the axes to match.
					top  = trackRect.Top + m_TrackThumbSize.Width/2 + m_iTickHeightDef;

					break;
			}
			
			return new Rectangle(new Point(left, top), shaftSize);
		}
		#endregion
		#region GetThumbTrackRect
		/// <summary>
		/// Gets the visible portion of the track shaft.
		/// The visible track is used by LargeIncrement logic.
		/// </summary>
		public override Rectangle GetThumbTrackRect()
		{
			if (this.m_Orientation == Orientation.Horizontal)
				return base.GetThumbTrackRect ();

			
			// In vertical mode the page area lies between the shaft end and the thumb on the side
			// that was clicked.
			Rectangle availableRect  = this.GetShaftBounds();
			Rectangle rectThumb      = this.m_ThumbElement.Bounds;
			Rectangle ret = Rectangle.Empty;

			switch (this.m_MouseHitCode)
			{
				case TrackElementMouseHitCode.ShaftAfterThumb:
					ret = new Rectangle(
						availableRect.Left, 
						availableRect.Top, 
						availableRect.Width,
						rectThumb.Top - availableRect.Top); 
					break;
				case TrackElementMouseHitCode.ShaftBeforeThumb:
					ret = new Rectangle(
						availableRect.Left, 
						rectThumb.Bottom, 
						availableRect.Width,
						availableRect.Bottom - rectThumb.Bottom); 
					break;
			}

			return ret;
		}
		#endregion
		#region InitializeDefault
		/// <summary>
		/// Intializes the member field to the default values.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault ();

			// These defaults have to agree with the ShouldSerialize methods below, which skip
			// values equal to them; changing one means changing the other.
			_Padding.All = 4;
			this.m_AutoSizeMask = AutoSizeMask.Both;

			this.m_MinThumbSize = 2;
			this.m_TrackThumbSize = new Size(11, 22);

			this.m_Minimum = 0;
			this.m_Maximum = 10;
			this.m_LargeChange = 5;

			this.m_iTickFrequency = 1;
			this.m_iTickHeight = 3;
			this.m_TickStyle = TickStyle.BottomRight;
			this.m_ThumbStyle = ThumbStyle.TickDependent;
		}
		#endregion
		#region GetThumbLocation
		/// <summary>
		/// Gets the location of the element thumb.
		/// </summary>
		/// <returns>The location of the thumb.</returns>
		protected override Point GetThumbLocation()
		{
			Rectangle availableRect = this.GetShaftBounds();
			RectangleF rectB        = availableRect;
			
			float fMaximum = m_Maximum - m_Minimum;
			float fValue   = m_Value - m_Minimum;
			
			float fRatio = 0f;
			float fThumbSize= 0f;
						
			int left = 0;
			int top  = 0;
						
			switch(m_Orientation)
			{
				case Orientation.Horizontal:
					//compute the thumb position in horizontal orientation
					fRatio = rectB.Width - this.m_TrackThumbSize.Width;
					fThumbSize = fRatio/fMaximum;

					if (RightToLeft == RightToLeft.Yes)
					{
						// Right-to-left mirrors the value, so Minimum sits at the right end.
						fValue = fMaximum - fValue;
					}

					left = (int)NMath.Round(availableRect.Left + fValue*fThumbSize);

					// With ticks above or on both sides, the thumb is pushed down past the tick
					// band and a second gap.
					switch (this.m_TickStyle)
					{
						case TickStyle.None:
						case TickStyle.BottomRight:
							top = availableRect.Top + m_iTickHeightDef;
							break;
						case TickStyle.Both:
						case TickStyle.TopLeft:
							top = availableRect.Top + this.m_iTickHeight + 2*m_iTickHeightDef;
							break;
					}
					break;
				case Orientation.Vertical:
					//compute the thumb position in vertical orientation
					fRatio = rectB.Height - this.m_TrackThumbSize.Width;
					fThumbSize = fRatio/fMaximum;

					// Vertical track bars always put Minimum at the bottom, so the value is
					// inverted.
					fValue = fMaximum - fValue;
					
					top = (int)NMath.Round(availableRect.Top + fValue*fThumbSize);
					
					switch (this.m_TickStyle)
					{
						case TickStyle.None:
						case TickStyle.BottomRight:
							left = availableRect.Left + m_iTickHeightDef;
							break;
						case TickStyle.Both:
						case TickStyle.TopLeft:
							left = availableRect.Left + this.m_iTickHeight + 2*m_iTickHeightDef;
							break;
					}
					break;
			}			
			
			return new Point(left, top);
		}
		#endregion
		#region GetThumbSize
		/// <summary>
		/// Gets the size of the thumb of the element.
		/// </summary>
		protected override Size GetThumbSize()
		{
			int iWidth  = 0;
			int iHeight = 0;
			
			
			switch (m_Orientation)
			{
				case Orientation.Horizontal:
					iWidth  = this.m_TrackThumbSize.Width;
					iHeight = this.m_TrackThumbSize.Height;
					break;
				case Orientation.Vertical:
					// The stored size is given for horizontal layout; vertical layout swaps width
					// and height.
					iWidth  = this.m_TrackThumbSize.Height;
					iHeight = this.m_TrackThumbSize.Width;
					break;
			}
			
			return new Size(iWidth, iHeight);
		}
		#endregion
		#region CalcPreferredSize
		/// <summary>
		/// Calculates element preferred size.
		/// </summary>
		/// <returns>Element preferred size.</returns>
		protected override Size CalcPreferredSize()
		{
			Size size = this.CalcShaftSize();
			
			switch (m_Orientation)
			{
				case Orientation.Horizontal:
					// The preferred length adds the thumb length and the gaps at both ends, which
					// CalcShaftSize took away, then adds the padding.
					size.Width += this.m_TrackThumbSize.Width + 2 * m_iTickHeightDef;
					break;
				case Orientation.Vertical:
					size.Height += this.m_TrackThumbSize.Width + 2 * m_iTickHeightDef;
					break;
			}

			size.Width  += _Padding.Left + _Padding.Right;
			size.Height += _Padding.Top  + _Padding.Bottom;

			return size;
		}
		#endregion
		#region Rendering
		#region PaintShaft
		/// <summary>
		/// Paints the shaft of the track bar.
		/// </summary>
		/// <param name="context">Render context.</param>
		protected override void PaintShaft(NPaintContext context)
		{
			Rectangle rect = this.GetShaftBounds();
			
			context.Graphics.FillRectangle(Brushes.Red, rect);
		}
		#endregion
		#region PaintThumb
		/// <summary>
		/// Paints the thumb of the track bar.
		/// </summary>
		/// <param name="context">Render context.</param>
		protected override void PaintThumb(NPaintContext context)
		{
			Rectangle rectThumb = m_ThumbElement.Bounds;

			context.Graphics.FillRectangle(Brushes.Black, rectThumb);
		}
		#endregion
		#region ClampThumbSize
		/// <summary>
		/// Clamps the thumb size proposed according to specific element needs.
		/// </summary>
		/// <param name="proposed">Proposed thumb size. When the method returns contains final value.</param>
		protected override void ClampThumbSize(ref Size proposed)
		{
		
		}
		#endregion
		#region ClampThumbLocation
		/// <summary>
		/// Clamps the thumb location proposed according to the size of the thumb. When the method returns 
		/// the proposed parameter contains the clamped point.
		/// </summary>
		/// <param name="proposed">Proposed location to be clamped.</param>
		/// <param name="final">Thumb final size.</param>
		protected override void ClampThumbLocation(ref Point proposed, Size final)
		{
			Rectangle rect = this.GetShaftBounds();
			int halfSizeW, halfSizeH;
			switch(this.m_Orientation)
			{
				default:
					break;
				case Orientation.Horizontal:
					// The thumb's centre is kept within the shaft. For example, a 22-pixel-long
					// thumb may start 11 pixels before the shaft.
					halfSizeW = (int)NMath.Round(final.Width/2f);
					proposed.X = Math.Max(rect.X - halfSizeW, proposed.X);
					proposed.X = Math.Min(rect.Right - halfSizeW, proposed.X);
					break;
				case Orientation.Vertical:
					halfSizeH = (int)NMath.Round(final.Height/2f);
					proposed.Y = Math.Max(rect.Y - halfSizeH, proposed.Y);
					proposed.Y = Math.Min(rect.Bottom - halfSizeH, proposed.Y);
					break;
			}
		}
		#endregion
		#region PaintBackground
		/// <summary>
		/// Paints the background of the track.
		/// </summary>
		/// <param name="context">Render context.</param>
		protected override void PaintBackground(NPaintContext context)
		{
			context.Graphics.FillRectangle(Brushes.SlateBlue, this.m_Bounds);
		}
		#endregion
		#endregion
		#region GetMouseHitCode
		/// <summary>
		/// Get the mouse hit code at the current location.
		/// </summary>
		/// <returns>A value from the <see cref="TrackElementMouseHitCode"/> enumeration.</returns>
		protected override TrackElementMouseHitCode GetMouseHitTestCode(NMouseEventArgs e)
		{
			if (this.m_Orientation == Orientation.Horizontal)
				return base.GetMouseHitTestCode (e);

			Point ptMouse = new Point(e.NativeArgs.X, e.NativeArgs.Y);

			if (this.m_ThumbElement.HitTest(ptMouse, NHitTestContext.Default))
				return TrackElementMouseHitCode.Thumb;
			
			Rectangle rectShaft = this.GetShaftBounds();
			
			if (rectShaft.Contains(ptMouse) == false)
				return TrackElementMouseHitCode.Nowhere;
			
			Rectangle rectThumb = m_ThumbElement.Bounds;
			
			// Above the thumb counts as ShaftAfterThumb because vertical values rise upward;
			// GetThumbTrackRect depends on this mapping.
			bool bRelation = (ptMouse.Y > rectThumb.Y);
			
			if (bRelation == false)
				return TrackElementMouseHitCode.ShaftAfterThumb;
			else
				return TrackElementMouseHitCode.ShaftBeforeThumb;
		}
		#endregion

		#region OnPropertyChanged
		/// <summary>
		/// Called whenever a property is changed successfully.
		/// </summary>
		/// <param name="e">Information about the change.</param>
		protected override void OnPropertyChanged(NPropertyChangedEventArgs e)
		{
			base.OnPropertyChanged (e);
			switch (e.PropId)
			{
				case PropertyConstants.TickStyle:
				case PropertyConstants.TickHeight:
					//re-calculate the part layout
					this.PerformLayout();
					break;
			}
		}
		#endregion
		#region ProcessKeyDown
		/// <summary>
		/// Process the key down.
		/// </summary>
		/// <param name="e">Event args.</param>
		protected override void ProcessKeyDown(KeyEventArgs e)
		{
			ValueUpdateCode code = ValueUpdateCode.None;			
			// The requested value is not clamped here; keys that match no case send an update with
			// code None and the unchanged value.
			int value            = this.m_Value;
			
			bool rightToLeft     = RightToLeft == RightToLeft.Yes;
			
			switch(this.m_Orientation)
			{
				case Orientation.Horizontal:	
					switch(e.KeyCode)
					{
						case Keys.Left:
						case Keys.Up:
							if (rightToLeft)
							{
								code = ValueUpdateCode.SmallChangeIncrement; 
								value += m_SmallChange;
							} 
							else 
							{
								code = ValueUpdateCode.SmallChangeDecrement; 
								value -= m_SmallChange;
							}
							break;

						case Keys.Right:
						case Keys.Down:                        
							if (rightToLeft) 
							{
								code = ValueUpdateCode.SmallChangeDecrement; 
								value -= m_SmallChange;
							} 
							else 
							{
								code = ValueUpdateCode.SmallChangeIncrement; 
								value += m_SmallChange;
							}
							break;
						default:
							break;
					}
					break;
				
				case Orientation.Vertical:
					switch(e.KeyCode)
					{
						// Vertical keys follow the inverted axis: Down and Right lower the value,
						// Up and Left raise it.
						case Keys.Right:
						case Keys.Down:
							code = ValueUpdateCode.SmallChangeDecrement; 
							value -= m_SmallChange;
							break;
						
						case Keys.Left:
						case Keys.Up:
							code = ValueUpdateCode.SmallChangeIncrement; 
							value += m_SmallChange;
							break;
						default:
							break;
					}
					break;
			}

			NValueUpdateEventArgs ea = new NValueUpdateEventArgs(
				code,
				value);
			
			this.OnValueUpdateRequested(ea);
			
			base.ProcessKeyDown (e);
		}
		#endregion
		#endregion

		#region Public Members
		#region Methods
		#region CalcShaftSize
		/// <summary>
		/// Calculates the track thumb size(Width) and shaft size(Height). 
		/// </summary>
		/// <returns>A size structure containing the track xaxis and yaxis</returns>
		protected virtual Size CalcShaftSize()
		{
			int iXShaft = 0;
			int iYShaft = 0;		

			// The bounds the element is asked to take: a host sets them before it reads the
			// preferred size, and every bounds change stores them too.
			Rectangle available = this.m_ProposedBounds;
			available = NLayoutHelper.ApplyPadding(available, this._Padding);

			switch (m_Orientation)
			{
				case (Orientation.Horizontal):
					// The shaft length is the padded space minus the thumb length and both end
					// gaps; a small element gives a negative length.
					iXShaft = (available.Width - this.m_TrackThumbSize.Width - 2*m_iTickHeightDef);
					
					switch (this.m_TickStyle)
					{
						case TickStyle.None:
							iYShaft = (this.m_TrackThumbSize.Height + 2*m_iTickHeightDef); 
							break;
						case TickStyle.TopLeft:
						case TickStyle.BottomRight:
							// The cross size is the thumb thickness plus one tick band and three
							// gaps. With the defaults this is 22 + 3 + 6 = 31.
							iYShaft = (this.m_TrackThumbSize.Height + this.m_iTickHeight + 3*m_iTickHeightDef); 
							break;
						case TickStyle.Both:
							iYShaft = (this.m_TrackThumbSize.Height + 2*this.m_iTickHeight + 4*m_iTickHeightDef); 
							break;
					}
					break;
				case (Orientation.Vertical):
					iYShaft = (available.Height - this.m_TrackThumbSize.Width - 2*m_iTickHeightDef);
					
					switch (this.m_TickStyle)
					{
						case TickStyle.None:
							iXShaft = (this.m_TrackThumbSize.Height + 2*m_iTickHeightDef); 
							break;
						case TickStyle.TopLeft:
						case TickStyle.BottomRight:
							iXShaft = (this.m_TrackThumbSize.Height + this.m_iTickHeight + 3*m_iTickHeightDef); 
							break;
						case TickStyle.Both:
							iXShaft = (this.m_TrackThumbSize.Height + 2*this.m_iTickHeight + 4*m_iTickHeightDef); 
							break;
					}
					break;
			}
	
			return new Size(iXShaft, iYShaft);
		}
		#endregion
		#endregion
		#region Properties
		#region ThumbSize
		/// <summary>
		/// Gets or sets the width(height) of the thumb. If this value is acceptable 
		/// it will be used. Otherwise automatic value will be calculated.
		/// </summary>
		[Description("Gets or sets the width(height) of the thumb. If this value is acceptable it will be used. Otherwise automatic value will be calculated.")]
		public virtual Size ThumbSize
		{
			get
			{
				return this.m_TrackThumbSize;
			}
			set
			{
				// Both sides are raised to at least m_MinThumbSize, which is 2 by default,
				// before the equality check.
				value.Width  = Math.Max(value.Width,  this.m_MinThumbSize);
				value.Height = Math.Max(value.Height, this.m_MinThumbSize);

				//check if value differs
				if (this.m_TrackThumbSize == value)
					return;
				
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(
					PropertyNames.PropThumbSize, value);
				
				this.OnPropertyChanging(e);
				
				if (e.Cancel == true)
					return;
				
				this.m_TrackThumbSize = (Size)e.NewValue;
				
				//fire the changed event
				this.OnPropertyChanged(new NPropertyChangedEventArgs(
					PropertyNames.PropThumbSize, PropertyConstants.ThumbSize));
			}
		}
		#endregion
		#region TickStyle
		/// <summary>
		/// Gets or sets the style of the ticks displayed by the element.
		/// </summary>
		[Description("Gets or sets the style of the ticks displayed by the element.")]
		public virtual TickStyle TickStyle
		{
			get
			{
				return this.m_TickStyle;
			}
			set
			{
				if (this.m_TickStyle == value)
					return;
				
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(
					PropertyNames.PropTickStyle, value);
				
				this.OnPropertyChanging(e);
				
				if (e.Cancel == true)
					return;
				
				this.m_TickStyle= (TickStyle)e.NewValue;
					
				//fire the changed event
				this.OnPropertyChanged(new NPropertyChangedEventArgs(
					PropertyNames.PropTickStyle, PropertyConstants.TickStyle));
			}
		}
		#endregion
		#region ThumbStyle
		/// <summary>
		/// Gets or sets the style of the element's thumb.
		/// </summary>
		[Description("Gets or sets the style of the element's thumb.")]
		public virtual ThumbStyle ThumbStyle
		{
			get
			{
				return this.m_ThumbStyle;
			}
			set
			{
				if (this.m_ThumbStyle == value)
					return;
				
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(
					PropertyNames.PropThumbStyle, value);
				
				this.OnPropertyChanging(e);
				
				if (e.Cancel == true)
					return;
				
				this.m_ThumbStyle = (ThumbStyle)e.NewValue;
					
				//fire the changed event
				this.OnPropertyChanged(new NPropertyChangedEventArgs(
					PropertyNames.PropThumbStyle, PropertyConstants.ThumbStyle));
			}
		}
		#endregion
		#region ShaftStyle
		/// <summary>
		/// Gets or sets the style of the element's shaft line.
		/// </summary>
		[Description("Gets or sets the style of the element's shaft line.")]
		public virtual ShaftStyle ShaftStyle
		{
			get
			{
				return this.m_ShaftStyle;
			}
			set
			{
				if (this.m_ShaftStyle == value)
					return;
				
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(
					PropertyNames.PropShaftStyle, value);
				
				this.OnPropertyChanging(e);
				
				if (e.Cancel == true)
					return;
				
				this.m_ShaftStyle = (ShaftStyle)e.NewValue;
					
				//fire the changed event
				this.OnPropertyChanged(new NPropertyChangedEventArgs(
					PropertyNames.PropShaftStyle, PropertyConstants.ShaftStyle));
			}
		}
		#endregion
		#region TickHeight
		/// <summary>
		/// Gets or sets the height of a single tick in the element.
		/// </summary>
		[Description("Gets or sets the height of a single tick in the element.")]
		public virtual int TickHeight
		{
			get
			{
				return m_iTickHeight;
			}
			set
			{
				// Tick height and frequency are never below 1, which keeps tick spacing positive.
				value = Math.Max(1, value);
				
				//check if value differs
				if (m_iTickHeight == value)
					return;
				
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(
					PropertyNames.PropTickHeight, value);
				
				this.OnPropertyChanging(e);
				
				if (e.Cancel == true)
					return;
				
				this.m_iTickHeight = (int)e.NewValue;
				
				//fire the changed event
				this.OnPropertyChanged(new NPropertyChangedEventArgs(
					PropertyNames.PropTickHeight, PropertyConstants.TickHeight));
			}
		}
		#endregion
		#region TickFrequency
		/// <summary>
		/// Gets or sets the frequency of the ticks.
		/// </summary>
		[Description("Gets or sets the frequency of the ticks.")]
		public virtual int TickFrequency
		{
			get
			{
				return m_iTickFrequency;
			}
			set
			{
				value = Math.Max(1, value);
				
				//check if value differs
				if (m_iTickFrequency == value)
					return;
				
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(
					PropertyNames.PropTickFrequency, value);
				
				this.OnPropertyChanging(e);
				
				if (e.Cancel == true)
					return;
				
				this.m_iTickFrequency = (int)e.NewValue;
				
				//fire the changed event
				this.OnPropertyChanged(new NPropertyChangedEventArgs(
					PropertyNames.PropTickFrequency, PropertyConstants.TickFrequency));
			}
		}
		#endregion
	
		#region Serialization
		protected virtual bool ShouldSerializeThumbSize()
		{
			return this.m_TrackThumbSize.Width != 11 || 
				   this.m_TrackThumbSize.Height != 22;
		}

		protected virtual bool ShouldSerializeTickStyle()
		{
			return m_TickStyle != TickStyle.BottomRight;
		}

		protected virtual bool ShouldSerializeTickHeight()
		{
			return m_iTickHeight != 3;
		}

		protected virtual bool ShouldSerializeTickFrequency()
		{
			return m_iTickFrequency != 1;
		}

		protected virtual bool ShouldSerializeThumbStyle()
		{
			return m_ThumbStyle != ThumbStyle.TickDependent;
		}

		protected virtual bool ShouldSerializeShaftStyle()
		{
			return m_ShaftStyle != ShaftStyle.Default;
		}

		protected override bool ShouldSerializePadding()
		{
			// Padding of 4 on every side is the default set in InitializeDefault and is not
			// serialized.
			if (this._Padding.All == 4)
				return false;
			
			return base.ShouldSerializePadding ();
		}

		protected override bool ShouldSerializeAutoSizeMask()
		{
			return this.m_AutoSizeMask != AutoSizeMask.Both;
		}
		protected override bool ShouldSerializeMaximum()
		{
			return this.m_Maximum != 10;
		}
		
		protected override bool ShouldSerializeLargeChange()
		{
			return this.m_LargeChange != 5;
		}

		#endregion
		#endregion
		#endregion
	}
	#endregion
}
