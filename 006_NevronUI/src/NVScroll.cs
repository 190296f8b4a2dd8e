using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;


using Nevron.Utility;
namespace Nevron.UI
{
	#region NVScrollBarElement

	/// <summary>
	/// Vertical scroll bar element.
	/// </summary>
	public class NVScrollBarElement : NScrollBarElement
	{
		#region Fields
		[NonSerialized]
		internal float m_ThumbSizeLogical;

		/// <summary>
		/// Lower bound applied to ButtonHeight in its setter and used as the minimum width in
		/// MinimumSize, so a button never collapses below 4 pixels.
		/// </summary>
		internal static int m_iMinButtonHeight = 4;
		#endregion
		
		#region Constructors
		/// <summary>
		/// Default constructor.
		/// </summary>
		public NVScrollBarElement()
		{
		}
		#endregion
		
		#region Overridden Members
		#region MinimumSize [Hidden]
		/// <summary>
		/// Gets or sets the minimum size.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Size MinimumSize
		{
			// The minimum height fits both arrow buttons, plus the smallest thumb when the thumb
			// is shown; each dimension is then raised to at least the base minimum.
			get
			{
				Size baseMinSize = base.MinimumSize;

				// With the default system arrow height of 17, two buttons need 34 pixels before
				// any thumb is added.
				int iMinHeight = 2*this.ButtonHeight;
				
				if (this.m_ThumbElement.Visible)
				{
					iMinHeight += m_MinThumbSize;
				}
				
				Size minSize = new Size(m_iMinButtonHeight, iMinHeight);

				minSize.Width  = Math.Max(minSize.Width, baseMinSize.Width);
				minSize.Height = Math.Max(minSize.Height, baseMinSize.Height);

				return minSize;
			}
			set
			{
				base.MinimumSize = value;
			}
		}
		#endregion
		#region GetShaftBounds
		/// <summary>
		/// Gets the bounds of the track's shaft. If the returned 
		/// bounds are not empty, it is used in rendering and hit testing.
		/// </summary>
		public override Rectangle GetShaftBounds()
		{
			// The shaft is the layout rectangle minus one button height at the top and one at the
			// bottom. A bar shorter than two buttons gives a negative shaft height.
			Rectangle ret = this.m_Bounds;

			int iButtonHeith = this.ButtonHeight;
			return new Rectangle(
				ret.Left, 
				ret.Top + iButtonHeith, 
				ret.Width,
				ret.Height - 2*iButtonHeith);
		}
		#endregion 
		#region InitializeDefault
		/// <summary>
		/// Intializes the member field to the default values.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault ();
			
			this.m_Orientation = Orientation.Vertical;
			this.m_FirstButtonElement.m_Direction = Direction.Top;
			this.m_SecondButtonElement.m_Direction = Direction.Bottom;
			
		}
		#endregion
		#region LayoutButtons
		/// <summary>
		/// Gets the size of the up and down buttons. Implementors can decide
		/// the way in which their buttons are layed out.
		/// </summary>
		protected override Size ButtonSize
		{
			get 
			{
				return new Size(m_Bounds.Width, this.ButtonHeight);
			}
		}
		/// <summary>
		/// Lays out the up and down buttons using the size returned by
		/// <see cref="ButtonSize"/>.
		/// </summary>
		protected override void LayoutButtons()
		{
			Size size = this.ButtonSize;
			m_FirstButtonElement.m_Bounds = new Rectangle(
				m_Bounds.Left, 
				m_Bounds.Top,
				size.Width,
				size.Height);
			m_SecondButtonElement.m_Bounds = new Rectangle(
				m_Bounds.Left,
				m_Bounds.Bottom - size.Height, 
				m_Bounds.Width,
				size.Height);
		}
		#endregion
		#region GetThumbLocation
		/// <summary>
		/// Calculates the location of the element's thumb.
		/// </summary>
		/// <returns>A point representing the location of the thumb rectangle.</returns>
		protected override Point GetThumbLocation()
		{
			Rectangle availableRect = this.GetShaftBounds();

			float fAvailableShaft = availableRect.Height;
			
			// The thumb offset is value times the shaft pixels per logical unit. If Maximum equals
			// Minimum the ratio divides by zero and yields infinity.
			float fMaximum = this.m_Maximum - this.m_Minimum;
			float fValue = this.m_Value - this.m_Minimum;
			
			float fRatio = fAvailableShaft / fMaximum;
			
			// m_Value is scaled relative to m_Minimum, so this position matches the range
			// whatever Minimum is.
			int iThumbTop = (int)Math.Round((availableRect.Top + fValue*fRatio));
						
			return new Point(availableRect.Left, iThumbTop);
		}
		#endregion
		#region GetThumbLogicalPosition
		/// <summary>
		/// Gets the logical position of the thumb.
		/// </summary>
		/// <returns>The logical position of the thumb.</returns>
		protected override float GetThumbLogicalPosition(float devicePos)
		{
			Rectangle availableRect = this.GetShaftBounds();
			RectangleF rectB = availableRect;

			// The grab offset inside the thumb is removed, so dragging keeps the thumb in the same
			// place under the cursor instead of snapping its top to the pointer.
			devicePos -= (availableRect.Top + m_ThumbMouseOffset.Y);

			float fAvailableShaft = (float)rectB.Height;
			
			float fMaximum = this.m_Maximum - this.m_Minimum;
			
			float fRatio = fAvailableShaft/fMaximum;
			
			// This is the inverse of GetThumbLocation: pixels from the shaft top divided by pixels
			// per unit give a logical value.
			return devicePos/fRatio;
		}
		#endregion
		#region GetThumbSize
		/// <summary>
		/// Gets the size of the element's thumb.
		/// </summary>
		/// <returns>The size of the element's thumb.</returns>
		protected override Size GetThumbSize()
		{
			Rectangle availableRect = this.GetShaftBounds();
			
			float fAvailableShaft = availableRect.Height;
			
			float fMaximum = this.m_Maximum;
			float fMinimum = this.m_Minimum;
			float fLargeChange = this.m_LargeChange;
			// The range counts how many LargeChange pages fit. For example, 0..100 with
			// LargeChange 10 gives 10 pages, so a 200-pixel shaft gives a 20-pixel thumb.
			float fRange = (fMaximum - fMinimum)/(fLargeChange);

			// The unrounded size is stored for use elsewhere; the value returned below is the
			// rounded and clamped size.
			this.m_ThumbSizeLogical = fAvailableShaft/fRange;
			
			int iThumbHeight = (int)NMath.Round(this.m_ThumbSizeLogical);
			// The thumb is capped at the shaft length, then raised to the minimum, so the minimum
			// wins when the shaft is smaller than m_MinThumbSize.
			iThumbHeight = Math.Min((int)Math.Round(fAvailableShaft), iThumbHeight);
			iThumbHeight = Math.Max(m_MinThumbSize, iThumbHeight);

			return new Size(m_Bounds.Width, iThumbHeight);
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
				// Button height changes the shaft and thumb geometry, so the bounds are
				// recomputed.
				case PropertyConstants.ButtonHeight:
					UpdateBounds();
					break;
			}
		}
		#endregion
		#endregion

		#region Public Members

		

		#region ButtonHeight
		/// <summary>
		/// Gets or sets the height of a single button.
		/// </summary>
		[Description("Gets or sets the height of a single button.")]
		public virtual int ButtonHeight
		{
			get
			{
				// An unset or non-int stored value falls back to the system arrow height, so the
				// default follows system metrics.
				bool bValid = false;
				object obj = this.m_Properties.GetValue(PropertyConstants.ButtonHeight, out bValid);
				
				if (bValid && ((obj is int)))
					return (int)obj;
				
				return System.Windows.Forms.SystemInformation.VerticalScrollBarArrowHeight;
			}
			set
			{
				// Values below the minimum are raised first, so a too-small value can compare
				// equal to the current height and cause no change event.
				value = Math.Max(m_iMinButtonHeight, value);

				//check if value differs
				if (this.ButtonHeight == value)
					return;
				
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(
					PropertyNames.PropButtonHeight, value);
				
				this.OnPropertyChanging(e);
				
				if (e.Cancel == true)
					return;
				
				// Handlers of the changing event may replace the value, so the value read back
				// from the args is the one stored.
				int iValue = (int)e.NewValue;
				
				// Storing the system height is the same as resetting: the entry is removed so the
				// getter follows the system metric again.
				if (iValue == System.Windows.Forms.SystemInformation.VerticalScrollBarArrowHeight)
					this.m_Properties.Remove(PropertyConstants.ButtonHeight);
				else
					this.m_Properties.SetValue(PropertyConstants.ButtonHeight, iValue);
				
				//fire the changed event
				this.OnPropertyChanged(new NPropertyChangedEventArgs(
					PropertyNames.PropButtonHeight, PropertyConstants.ButtonHeight));
			}
		}
		#endregion
			
		#region Serialization
		protected virtual bool ShouldSerializeButtonWidth()
		{
			return this.m_Properties.Contains(PropertyConstants.ButtonWidth);
		}
		#endregion

		
		#endregion
	}
	#endregion

	#region NScrollBarButtonElement
	/// <summary>
	/// Represents the buttons of the scroll bar elements.
	/// </summary>
	public class NScrollBarButtonElement : NUIItemBase
	{
		#region Fields
		internal Direction m_Direction;

		internal NScrollBarElement m_wndScrollBar;
		#endregion

		#region Constructors
		/// <summary>
		/// Default constructor.
		/// </summary>
		public NScrollBarButtonElement() : base()
		{
		}
		#endregion

		#region Overridden members
		#region New Members

		#region GetArrowRect
		/// <summary>
		/// Gets the bounds of the arrow.
		/// </summary>
		/// <returns>The bounds of the arrow.</returns>
		public virtual Rectangle GetArrowRect()
		{
			Rectangle ret = this.m_Bounds;

			// The arrow is fitted one pixel inside the button edge on each side.
			ret.Inflate(-1, -1);

			Rectangle bounds = Rectangle.Empty;

			int iSin, iCos;
			switch(m_Direction)
			{
				case Direction.Left:
				case Direction.Right:
					// The arrow span is half the smaller side, rounded down to even so that its
					// half, the arrow depth, is a whole number of pixels.
					iSin = ret.Width/2;
					iSin = Math.Min(iSin, ret.Height/2);
					if ((iSin % 2) != 0)
						iSin--;
				
					iCos = iSin/2;

					if (m_Direction == Direction.Left)
						bounds = new Rectangle(
							ret.Left + (ret.Width - iCos)/2, 
							ret.Top  + (ret.Height - 2*iCos)/2, 
							iCos, 
							iSin);
					else
						bounds = new Rectangle(
							ret.Left + (ret.Width - iCos)/2 + 1, 
							ret.Top  + (ret.Height - 2*iCos)/2, 
							iCos, 
							iSin);

					bounds.X -= 1;
					//now we have the left bounds
					break;
				case Direction.Top:
				case Direction.Bottom:
					// For a 15x15 button the inner rectangle is 13x13, so the span is 6 and the
					// depth is 3.
					iCos = ret.Height/2;
					iCos = Math.Min(iCos, ret.Width/2);
					if ((iCos % 2) != 0)
						iCos--;
				
					iSin = iCos/2;

					if (m_Direction == Direction.Top)
						bounds = new Rectangle(
							ret.Left + (ret.Width - iCos)/2, 
							ret.Top  + (ret.Height - iSin)/2, 
							iCos, 
							iSin);
					else
						bounds = new Rectangle(
							ret.Left + (ret.Width - iCos)/2, 
							ret.Top  + (ret.Height - iSin)/2, 
							iCos, 
							iSin);

					break;
			}
			
			return bounds;
		}
		#endregion
		#region InitializeDefault
		/// <summary>
		/// Intializes the member field to the default values.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault ();

			m_Direction = Direction.Unknown;
		}
		#endregion
		#region ProcessMouseDown
		/// <summary>
		/// Process a mouse down event.
		/// </summary>
		/// <param name="e">Event arguments</param>
		protected override void ProcessMouseDown(NMouseEventArgs e)
		{
			base.ProcessMouseDown (e);

			// Only the configured action button presses the owner's button; other mouse buttons
			// still go through the base handling.
			if (m_wndScrollBar == null || (e.NativeArgs.Button != this.ActionButton))
				return;

			m_wndScrollBar.OnButtonPressed(this);
		}
		#endregion
		#region ProcessMouseUp
		/// <summary>
		/// Process a mouse up event.
		/// </summary>
		/// <param name="e">Event arguments</param>
		protected override void ProcessMouseUp(NMouseEventArgs e)
		{
			base.ProcessMouseUp (e);

			// Release is reported for any mouse button, which lets the owner stop a press-and-hold
			// however it started.
			if (m_wndScrollBar == null)
				return;

			m_wndScrollBar.OnButtonReleased(this);
		}
		#endregion
		#endregion

		#region Properties
		#region Direction
		/// <summary>
		/// Gets the direction of the arrow.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Direction Direction
		{
			get
			{
				return m_Direction;
			}
		}
		#endregion

		#region Owner
		/// <summary>
		/// Gets the scroll bar which owns this button.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NScrollBarElement Owner
		{
			get
			{
				return this.m_wndScrollBar;
			}
		}
		#endregion
		#endregion

		#region References
		/// <summary>
		/// Update all internal references.
		/// </summary>
		public override void UpdateReferences(INReferenceProvider provider)
		{
			base.UpdateReferences (provider);
			
			// The owner is taken from the parent after references are rebuilt, and is null when
			// the parent is not a scroll bar.
			this.m_wndScrollBar = this.m_Parent as NScrollBarElement;
		}
		#endregion
		#endregion
	}
	#endregion
}
