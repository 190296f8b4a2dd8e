using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.UI;
using Nevron.Persistence;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
    /// NHScrollBar represents a horizontal positionable scrolling element for controlling the display of a larger data set.
	/// </summary>
	[System.ComponentModel.LicenseProvider(typeof(NLicenseProvider))]
    [System.Drawing.ToolboxBitmap(typeof(NHScrollBar), "Resources.ToolboxBitmaps.NHScrollBar.bmp")]
	public class NHScrollBar : NScrollBar
	{
		#region Constructors

		/// <summary>
		/// Default constructor
		/// </summary>
		public NHScrollBar()
		{
			this.m_FirstBtn.m_Direction = Direction.Left;
			this.m_SecondBtn.m_Direction = Direction.Right;
			this.m_Thumb.m_Direction = Direction.Left;
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Gets the default size of the control.
		/// </summary>
		protected override Size DefaultSize
		{
			get
			{
				return new Size(80, SystemInformation.HorizontalScrollBarHeight);
			}
		}

		/// <summary>
		/// Gets the size of the left and right buttons.
		/// </summary>
		protected internal override Size ButtonSize
		{
			get
			{
				Size szButton = new Size(SystemInformation.HorizontalScrollBarArrowWidth, 
											this.Height);

				return szButton;
			}
		}

		/// <summary>
		/// Gets the minimum size of the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override Size MinimumSize
		{
			get
			{
                int widht = SystemInformation.HorizontalScrollBarArrowWidth;
                int height = SystemInformation.HorizontalScrollBarHeight;

                // Room for both arrow buttons plus two minimum thumb widths; the setter ignores
                // assigned values.
                return new Size(2 * widht + 2 * MinimumThumbSize, height);
			}
			set
			{
			}
		}

		/// <summary>
		/// Updates the position and the visibility of the buttons
		/// </summary>
		protected internal override void UpdateButtons()
		{
			// update buttons
			Size szButton = this.ButtonSize;
			this.m_FirstBtn.m_cBounds = new Rectangle(0, 
													 0, 
													 szButton.Width,
													 this.Height);

			// The arrow glyph height is half the button width, forced down to an even number so it
			// splits into two equal halves; the glyph width is half of that, e.g. a 17 px button
			// gives 8 high and 4 wide.
			int szArrow = szButton.Width / 2;
            if (szArrow % 2 != 0)
                --szArrow;

			int arrowSize = szArrow / 2;
			Rectangle rectBound = m_FirstBtn.Bounds;
			this.m_FirstBtn.m_cbtnBounds = new Rectangle(rectBound.Left + (rectBound.Width - arrowSize) / 2,
														rectBound.Top + (rectBound.Height - 2 * arrowSize) / 2,
														arrowSize, 
														szArrow);

			this.m_SecondBtn.m_cBounds = new Rectangle(this.Width - szButton.Width, 
													  0, 
													  szButton.Width,
													  this.Height);

			rectBound = m_SecondBtn.Bounds;
			// The extra pixel shifts the right arrow so it sits visually centred against the left
			// one, whose glyph points the other way.
			this.m_SecondBtn.m_cbtnBounds = new Rectangle(rectBound.Left + (rectBound.Width - arrowSize) / 2 + 1,
														 rectBound.Top + (rectBound.Height - 2 * arrowSize) / 2,
														 arrowSize, 
														 szArrow);
		}

		/// <summary>
		/// Updates the values of the thumb
		/// </summary>
		protected internal override void UpdateThumb()
		{
			int nThumbPos = this.GetThumbPixelPosition();
			int nThumbSize = this.GetThumbPixelSize();

			// determine thumb visibility
			if (this.m_ThumbSize < MinimumThumbSize)
				this.m_Thumb.m_bVisible = this.Width > this.MinimumSize.Width;
			else
				this.m_Thumb.m_bVisible = true;

			int nButtonWidth = SystemInformation.HorizontalScrollBarArrowWidth;

			// validate the values
			nThumbPos = Math.Max(nButtonWidth, nThumbPos);
			nThumbSize = Math.Max(nThumbSize, 4);

			nThumbSize = Math.Min(nThumbSize, this.Width - nButtonWidth * 2);
			nThumbPos = Math.Min(this.Width - nButtonWidth - nThumbSize, nThumbPos);

			this.m_Thumb.m_cBounds = new Rectangle(nThumbPos, 
											   0,
											   nThumbSize,
											   this.Height);
		}

		/// <summary>
		/// Moves the thumb to the new location.
		/// </summary>
		/// <param name="pt">New thumb location.</param>
		protected internal override void OnThumbMove(Point pt)
		{
			Size sz = ButtonSize;
			int offsetPos = m_Diff.X;

			int newPos;
			if (pt.X >= m_ThumbPoint.X)
				newPos = pt.X - offsetPos;
			else
				newPos = -(offsetPos - pt.X);

			int nWidth = this.Width;
			newPos = Math.Max(sz.Width, newPos);

			// Once the thumb would pass the end of the track, the value snaps to maximum minus
			// large change, the furthest a full page can scroll.
			bool bIsControlMaxThumbPosition = newPos > nWidth - sz.Width - m_ThumbSize;
			if (bIsControlMaxThumbPosition)
				this.Value = m_Maximum - m_LargeChange;
			else
			{
				int nValue = (int)Math.Round((double)GetThumbLogicalPosition(newPos));
				this.Value = nValue + m_Minimum;
			}
			
			// Remembered so the next move can compare direction against this point.
			m_ThumbPoint = pt;
		}

		/// <summary>
		/// Gets the rectangle where the thumb can move
		/// </summary>
		protected internal override Rectangle GetThumbTrackRect()
		{
			Size szButton = this.ButtonSize;
			Rectangle rectThumb = this.m_Thumb.Bounds;
			// The track rectangle is the page area between the thumb and the pressed side, used
			// for repeated page clicks; other states have no track.
			switch (m_State)
			{
				case HitTestResult.BeforeThumbPressed:
					return new Rectangle(szButton.Width, 
										 0,
										 rectThumb.Left - szButton.Width, 
										 this.Height);
				case HitTestResult.AfterThumbPressed:
					return new Rectangle(rectThumb.Right, 
										 0,
										 Width - szButton.Width - rectThumb.Right, 
										 this.Height);
				case HitTestResult.AfterThumb:
				default:
					return Rectangle.Empty;
			}
		}

		/// <summary>
		/// Get the size of the thumb in pixels
		/// </summary>
		protected internal override int GetThumbPixelSize()
		{
			Rectangle rect = this.ClientRectangle;
			Size szButton = this.ButtonSize;

			double Width = rect.Width - (double)(szButton.Width * 2);
			float fRange = this.m_Maximum;
			float fMinimum = this.m_Minimum;
			float fLines = this.m_LargeChange;

			// Range divided by large change is the number of pages; the track width divided by
			// that gives the thumb length, e.g. a 100 px track with range 0..100 and large change
			// 10 gives a 10 px thumb.
			float fRealRange = (fRange - fMinimum) / fLines;
			int nSize = (int)Math.Round((double)Width / fRealRange);
			// The unclamped size is kept so UpdateThumb can tell when the real thumb would be
			// below the minimum width.
			m_ThumbSize = nSize;
			
			nSize = Math.Min((int)Math.Round(Width), nSize);
			// Applied after the track clamp, so on a very narrow bar the minimum width wins over
			// the track width.
			nSize = Math.Max(MinimumThumbSize, nSize);

			return nSize;
		}

		/// <summary>
		/// Gets the current pixel position of the thumb
		/// </summary>
		protected internal override int GetThumbPixelPosition()
		{
			SizeF szButton = (SizeF)this.ButtonSize;
			float fRealWidth = ClientRectangle.Width - (szButton.Width * 2f);
			float fRange = (float)this.m_Maximum - 
							(float)this.m_Minimum;
			float fPos = (float)this.m_Value - 
							(float)this.m_Minimum;
			
			// Maps value into the track linearly and then offsets by the left button, e.g. value
			// 50 of 0..100 on a 100 px track with 17 px buttons lands at 67.
			return (int)Math.Round((double) (fPos * fRealWidth / fRange + szButton.Width));
		}

		/// <summary>
		/// Gets the current logical position of the thumb
		/// </summary>
		/// <param name="pixelPos">The pixel position of the thumb.</param>
		protected internal override float GetThumbLogicalPosition(float pixelPos)
		{
			Size szButton = ButtonSize;
			float fScrollbarDrawable = (float)ClientRectangle.Width - (szButton.Width * 2);
			float fScrollbarRange = (float)m_Maximum - (float)m_Minimum;
			// Inverse of GetThumbPixelPosition, returning a value relative to the minimum; the
			// caller adds the minimum back.
			return fScrollbarRange * (pixelPos - szButton.Width) / fScrollbarDrawable;
		}

		/// <summary>
		/// Hit tests the pt point and returns the scroll bar region the point is over
		/// </summary>
		/// <param name="pt">The point to test.</param>
		protected internal override HitTestResult HitTest(Point pt)
		{
			Rectangle rectLeftBtn = this.m_FirstBtn.Bounds;
			
			if (rectLeftBtn.Contains(pt))
				return this.m_bMouseCaptured ? HitTestResult.FirstButtonPressed : HitTestResult.FirstButton;

			Rectangle rectThumb = this.m_Thumb.Bounds;
			if (rectThumb.Contains(pt)) 
				return this.m_bMouseCaptured ? HitTestResult.ThumbPressed : HitTestResult.Thumb;

			// Checked before the right button; points between the left button and the thumb count
			// as the page-before area.
			if (rectThumb.Left > pt.X)
				return this.m_bMouseCaptured ? HitTestResult.BeforeThumbPressed : HitTestResult.BeforeThumb;

			Rectangle rectRightBtn = this.m_SecondBtn.Bounds;
			if (rectRightBtn.Contains(pt))
				return this.m_bMouseCaptured ? HitTestResult.SecondButtonPressed : HitTestResult.SecondButton;

			if (pt.X > rectThumb.Right)
				return this.m_bMouseCaptured ? HitTestResult.AfterThumbPressed : HitTestResult.AfterThumb;

			return HitTestResult.None;
		}

		#endregion
	}
}
