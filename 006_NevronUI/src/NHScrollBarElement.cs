/*
 * A horizontal scroll bar element that places two arrow buttons at the left and right ends of its
 * bounds and a thumb in the shaft between them. The button width is a stored property that falls
 * back to the system horizontal arrow width when unset. The shaft, button rectangles, thumb size
 * and thumb position are all derived from that width and the current bounds. The thumb position
 * maps the value range linearly onto the shaft, and GetThumbLogicalPosition inverts that mapping
 * for a dragged pixel position; both are mirrored for right-to-left layout.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NHScrollBarElement.
	/// </summary>
	public class NHScrollBarElement : NScrollBarElement
    {
        #region Fields

        /// <summary>
        /// Thumb width that GetThumbSize computes before clamping it to the shaft width and the
        /// minimum thumb size; every call overwrites it.
        /// </summary>
        [NonSerialized]
        internal int m_ThumbWidthValue;
        /// <summary>
        /// Lower bound that the ButtonWidth setter enforces on every assigned value.
        /// </summary>
        internal static int sMinButtonWidth;

        #endregion  

		#region Constructors

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NHScrollBarElement()
		{
		}
        /// <summary>static NHScrollBarElement class constructor.</summary>
        static NHScrollBarElement()
        {
            sMinButtonWidth = 4;
        }

		#endregion

		#region Properties

		/// <summary>
		/// Gets a value that determines the size of the standard scroll bar and the minimum allowable size of the scroll box.
		/// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Advanced)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Size MinimumSize
		{
			get
			{
				// The base minimum acts as a floor, applied to each dimension separately.
				Size minSize = base.MinimumSize;

				// Example: a button width of 17 and a visible thumb with m_MinThumbSize 8 give
				// 2*17+8 = 42 wide and 4 high, before each dimension is raised to the base
				// minimum.
				int width = 2 * ButtonWidth;

				if(m_ThumbElement.Visible)
					width += m_MinThumbSize;

				Size size = new Size(width, 4);

				size.Width  = Math.Max(size.Width,  minSize.Width);
				size.Height = Math.Max(size.Height, minSize.Height);

				return size;
			}
			set { base.MinimumSize = value; }
		}
		
		#endregion

        #region Protected

		/// <summary>
		/// Gets the shaft bounds.
		/// </summary>
		/// <returns>The shaft bounds.</returns>
        public override Rectangle GetShaftBounds()
        {
            Rectangle bounds = this.m_Bounds;
            int width  = this.ButtonWidth;

            // The shaft is the bounds minus one button width at each end, at full height. Example:
            // bounds X=10, Width=200 and button width 17 give a shaft at X=27 that is 166 wide.
            return new Rectangle(bounds.Left + width, bounds.Top, bounds.Width -  2 * width, bounds.Height);
        }
		/// <summary>
		/// Initializes the default values for this instance variables.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();
			// The direction of each button matches where LayoutButtons puts it: the first at the
			// left edge, the second at the right edge.
			m_Orientation = Orientation.Horizontal;
			m_FirstButtonElement.m_Direction  = Direction.Left;
			m_SecondButtonElement.m_Direction = Direction.Right;
		}
		/// <summary>
		/// Gets the size of a single button.
		/// </summary>
		protected override Size ButtonSize
		{
			get
			{
				return new Size(ButtonWidth, m_Bounds.Height);
			}
		}
		/// <summary>Layouts the buttons.</summary>
		protected override void LayoutButtons()
		{
			Size buttonSize  = ButtonSize;

			m_FirstButtonElement.m_Bounds	= new Rectangle(m_Bounds.Left, m_Bounds.Top, buttonSize.Width, buttonSize.Height);
			// The second button sits flush against the right edge, so the two buttons and the
			// shaft from GetShaftBounds tile the bounds exactly.
			m_SecondButtonElement.m_Bounds	= new Rectangle(m_Bounds.Right - buttonSize.Width, m_Bounds.Top, buttonSize.Width, m_Bounds.Height);
		}
		/// <summary>
		/// Gets the thumb location.
		/// </summary>
		/// <returns>The thumb location.</returns>
		protected override Point GetThumbLocation()			
		{
			Rectangle shaftBounds = GetShaftBounds();
			float shaftWidth	  = shaftBounds.Width;
			// Example: Minimum 0, Maximum 100, Value 30 and a shaft at 27 that is 166 wide give
			// step 1.66, so the thumb sits at round(27 + 49.8) = 77.
			float totalLength	  = this.m_Maximum - this.m_Minimum;
			float scrollPos		  = this.m_Value - this.m_Minimum;
			float step			  = shaftWidth / totalLength;

			// Right-to-left mirrors the position so that the minimum value puts the thumb one page
			// from the far end. Example: a range of 100, LargeChange 10 and Value 0 give scrollPos
			// 90.
			if(RightToLeft == RightToLeft.Yes)
				scrollPos = totalLength - scrollPos - this.m_LargeChange;

			int loc = (int)Math.Round(shaftBounds.Left + scrollPos * step);

			return new Point(loc, m_Bounds.Top);
		}
		/// <summary>
		/// Gets the thumb logical location.
		/// </summary>
		/// <param name="devicePos">The thumb location.</param>
		/// <returns>The thumb logical location.</returns>
        protected override float GetThumbLogicalPosition(float devicePos)
        {
            Rectangle shaftBounds = GetShaftBounds();
            RectangleF floatShaft = (RectangleF)shaftBounds;

            // Removes the shaft origin and the point where the mouse grabbed the thumb, so
            // devicePos becomes the thumb's leading edge measured from the shaft start.
            devicePos -= shaftBounds.Left + m_ThumbMouseOffset.X;

            float shaftWidth	  = floatShaft.Width;
            float totalLength	  = this.m_Maximum - this.m_Minimum;
            float step			  = shaftWidth / totalLength;

            // This inverts GetThumbLocation. Example: an edge at 76.8, shaft left 27, offset 0 and
            // step 1.66 give (76.8-27)/1.66 = 30. The result is an offset from m_Minimum.
            float scrollPos       = devicePos / step;

            if(RightToLeft == RightToLeft.Yes)
                scrollPos = totalLength - scrollPos - this.m_LargeChange;

            return scrollPos;
        }
		/// <summary>
		/// Gets the thumb size.
		/// </summary>
		protected override Size GetThumbSize()
		{
			Rectangle shaftBounds = this.GetShaftBounds();
			float shaftWidth = shaftBounds.Width;
			float length   = this.m_Maximum;
			float logicalPageLength   = this.m_LargeChange;
			float slideLength		 = this.m_Maximum  - this.m_Minimum;
			// The thumb width is the shaft width times LargeChange / (Maximum - Minimum). Example:
			// a shaft of 166, a range of 100 and LargeChange 10 give step 10 and a width of
			// round(16.6) = 17.
			float step = slideLength / logicalPageLength;
			int width = (int)NMath.Round(shaftWidth / step);
			m_ThumbWidthValue = width;
			// The width is capped at the shaft first and then raised to m_MinThumbSize, so the
			// minimum size wins when the shaft is narrower than it.
			width = (int)Math.Min(Math.Round(shaftWidth), width);
			width = Math.Max(m_MinThumbSize, width);

			return new Size(width, this.m_Bounds.Height);
		}

		#endregion

        #region Properties
        /// <summary>
		/// Gets or sets the width of a single button.
		/// </summary>
        [Description("Gets or sets the width of a single button.")]
        public virtual int ButtonWidth
        {
            get 
            {			
                bool exist;

                // Only an int stored in the property bag counts as an explicit width. In every
                // other case the system metric is returned, so the default follows the system
                // setting.
                object obj = m_Properties.GetValue(PropertyConstants.ButtonWidth, out exist);
                
                if (exist && obj is int)
                {
                    return (int) obj;
                }

                return SystemInformation.HorizontalScrollBarArrowWidth;
            }
            set
            {
                // The value is clamped before the comparison, so assigning 2 has the same effect
                // as assigning 4. Assigning the current effective width, including the system
                // default, raises no events.
                value = Math.Max(NHScrollBarElement.sMinButtonWidth, value);
                if (this.ButtonWidth == value)
				{
					return;
				}

				// Handlers may cancel the change or replace the value, and the replaced
				// arg.NewValue is the one that gets stored.
				NPropertyChangingEventArgs arg = new NPropertyChangingEventArgs(PropertyNames.PropButtonWidth, value);
				OnPropertyChanging(arg);

				if (arg.Cancel)
				{
					return;
				}

				int newValue = (int) arg.NewValue;

				// A width equal to the system metric removes the entry, so the getter falls back
				// to it and ShouldSerializeButtonWidth reports false.
				if (newValue == SystemInformation.HorizontalScrollBarArrowWidth)
					m_Properties.Remove(PropertyConstants.ButtonWidth);
				else	
					m_Properties.SetValue(PropertyConstants.ButtonWidth, newValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropButtonWidth, PropertyConstants.ButtonWidth));
            }
        }

        /// <summary>
        /// Follows the WinForms ShouldSerializeXxx designer convention: true only while an explicit
        /// width is stored.
        /// </summary>
        protected virtual bool ShouldSerializeButtonWidth()
        {
            return m_Properties.Contains(PropertyConstants.ButtonWidth);
        }

        #endregion
	}
}
