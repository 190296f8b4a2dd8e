using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.ComponentModel.Design;

using Microsoft.Win32;

using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region NColorBar

	/// <summary>
	/// Control that represents a bar that contains a scrollbar, managing different colors.
	/// </summary>
	[ToolboxBitmap(typeof(NColorBar), "Resources.ToolboxBitmaps.NColorBar.bmp")]
	[LicenseProvider(typeof(l11IIIII))]
	[Designer(typeof(NControlDesigner))]
	public class NColorBar : Control
	{
		#region Constructors/Destructor

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NColorBar()
		{
			//Validate the license.
			NUIManager.ValidateLicense(this.GetType(), EditionType.Full);

			// to reduce flicker
			this.SetStyle(ControlStyles.UserPaint, true);
			// to make BackColor of the control transparent
			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			// to reduce flicker
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			// to reduce flicker
			this.SetStyle(ControlStyles.DoubleBuffer, true);

			// Transparent background relies on the SupportsTransparentBackColor style set just
			// above; setting it first would throw.
			this.BackColor = Color.Transparent;
			this.ResizeRedraw = true;

			// init members
			this.m_Color = Color.Red;
			this.m_Mode = ColorBarMode.Red;
			// Thumb position 5 is the leftmost allowed spot and maps to value 0 (see SetValue:
			// (5-5)/pixelsPerUnit = 0).
			this.m_ThumbPos = 5;
			this.m_Value = 0;
			// Height is set after m_Orientation is initialised, so SetBoundsCore clamps it with
			// the horizontal minimum of 20.
			this.Height = 25;
			this.m_Orientation = Orientation.Horizontal;

			this.m_StringFormat = new StringFormat();
			this.m_StringFormat.Alignment = StringAlignment.Center;
			this.m_StringFormat.LineAlignment = StringAlignment.Center;
		}

		#endregion

		#region Events

		/// <summary>
		/// Gets or sets the value in the bar changes.
		/// </summary>
		public event EventHandler ValueChanged
		{
			add
			{
				this.Events.AddHandler(EVENT_VALUE_CHANGED, value);
			}
			remove
			{
				this.Events.RemoveHandler(EVENT_VALUE_CHANGED, value);
			}
		}

		#endregion

		#region Event Triggers

		protected override void OnMouseDown(MouseEventArgs e)
		{
			// A hit on the thumb starts a drag without moving it; a hit elsewhere on the channel
			// jumps the thumb there first.
			Rectangle thumbBounds = this.GetThumbRect();
			Point pos = new Point(e.X, e.Y);

			if(thumbBounds.Contains(pos))
			{
				switch(this.m_Orientation)
				{
					case Orientation.Horizontal:
						// calcultate the offset from the current thumb pos to the mouse pos
						this.m_ThumbOffset = e.X - this.m_ThumbPos;
						break;
					case Orientation.Vertical:
						// calcultate the offset from the current thumb pos to the mouse pos
						this.m_ThumbOffset = e.Y - this.m_ThumbPos;
						break;
				}
				this.m_Drag = true;
			}
			else
			{
				Rectangle colorBounds = this.GetColorRect();
				
				if(colorBounds.Contains(pos))
				{
					switch(this.m_Orientation)
					{
						case Orientation.Horizontal:
							this.OnThumbMove(pos.X);
							break;
						case Orientation.Vertical:
							this.OnThumbMove(pos.Y);
							break;
					}
					this.m_Drag = true;
				}
			}

			base.OnMouseDown (e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			this.m_Drag = false;
			this.m_ThumbOffset = 0;
			
			base.OnMouseUp (e);
		}
		
		protected override void OnMouseMove(MouseEventArgs e)
		{
			// Only left-button moves drag; m_Drag stays set until mouse up, so the check on the
			// button stops stray moves.
			if(e.Button != MouseButtons.Left)
			{
				base.OnMouseMove (e);
				return;
			}

			if(this.m_Drag)
			{
				switch((this.m_Orientation))
				{
					case Orientation.Horizontal:
						// move the thumb
						this.OnThumbMove(e.X - this.m_ThumbOffset); 
						break;
					case Orientation.Vertical:
						// move the thumb
						this.OnThumbMove(e.Y - this.m_ThumbOffset); 
						break;
				}

				// OnThumbMove has already refreshed; this second Refresh repaints again on every
				// drag step.
				this.Refresh();
			}
			
			base.OnMouseMove (e);
		}
		
		protected override void OnPaint(PaintEventArgs e)
		{
			// calculate where the color bounds of the control are
			Rectangle colorBounds = this.GetColorRect();
			// calculate where the thumb bounds of the control are
			Rectangle thumbBounds = this.GetThumbRect();

			// calculate the area where the color will be painted
			Rectangle drawRect;
			// The filled part runs from the channel start up to the thumb, so its length tracks
			// the value; at m_ThumbPos 5 it is 1 pixel.
			if(this.m_Orientation == Orientation.Horizontal)
				drawRect = new Rectangle(colorBounds.Left, colorBounds.Top, this.m_ThumbPos-4, colorBounds.Height);
			else
				drawRect = new Rectangle(colorBounds.Left, colorBounds.Top, colorBounds.Width, this.m_ThumbPos-4);

			NPalette palette = NPaletteHelper.GetParentPalette(this);
			if(palette == null)
				palette = NUIManager.Palette;

			// draw the color bounds of the control
			SolidBrush brush = new SolidBrush(palette.ColorTable.TrackBarChannel.Color);
			e.Graphics.FillRectangle(brush, colorBounds);

			// draw the color
			this.DrawColorRect(e.Graphics, drawRect);
			// draw the thumb
			this.DrawThumb(e.Graphics, thumbBounds);
			Pen pen = new Pen(palette.ColorTable.m_Border.Color);
			e.Graphics.DrawRectangle(pen, colorBounds);
			// dispose drawing objects
			pen.Dispose();
			brush.Dispose();
		}
		
		/// <summary>
		/// Minimum sizes keep the channel at least 40 pixels long so the 0..255 mapping never
		/// divides by zero.
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// check the sizes
			switch(this.m_Orientation)
			{
				case Orientation.Horizontal:
					// width must be >= 50
					if(width < 50) width = 50;
					// height must be >= 20
					if(height < 20) height = 20;
					break;
				case Orientation.Vertical:
					// width must be >= 20
					if(width < 20) width = 20;
					// height must be >= 50
					if(height < 50) height = 50;
					break;
			}
				
			base.SetBoundsCore (x, y, width, height, specified);
			// set the current value to the control
			this.SyncThumbPos();
		}
		#endregion

		#region Overridables

		/// <summary>
		/// Order matters: the value is recomputed from the clamped position before ValueChanged is
		/// raised.
		/// </summary>
		protected virtual void OnThumbMove(int newPos)
		{
			// move the thumb
			this.MoveThumb(newPos);
			// refresh the control
			this.Refresh();
			// invoke the value changed event
			this.OnValueChanged();
		}

		/// <summary>
		/// Raises the ValueChanged event.
		/// </summary>
		protected virtual void OnValueChanged()
		{
			EventHandler valueChangedHandler = this.Events[EVENT_VALUE_CHANGED] as EventHandler;
			if(valueChangedHandler != null)
				valueChangedHandler(this, EventArgs.Empty);
		}
		#endregion

		#region Helpers

		/// <summary>
		/// The position is clamped to [5, length+5], matching the 5-pixel inset of the channel on
		/// each side.
		/// </summary>
		internal void MoveThumb(int x)
		{
			// check if new pos is smaller than 5 [lowest]
			if(x < 5) x = 5;

			// check if new pos is bigger than the bigger value
			switch(this.m_Orientation)
			{
				case Orientation.Horizontal:
					if(x > this.Width - 5) x = this.Width - 5;
					break;
				case Orientation.Vertical:	
					if(x > this.Height - 5) x = this.Height - 5;
					break;
			}

			// set new pos
			this.m_ThumbPos = x;
			// make the value look like the new pos
			this.SetValue();
		}

		/// <summary>
		/// Value to pixel: with Width 265 the length is 255, so value 100 lands at 100 + 5 = 105.
		/// </summary>
		internal void SyncThumbPos()
		{
			// calculate the length of the control
			float length;

			if(this.m_Orientation == Orientation.Horizontal)
				length = this.Width - 10;
			else
				length = this.Height - 10;

			// get value units per pixel in thumbpos 
			float valueInPixel = length/255f;
			// calculate the new thumb pos according to the new maximum
			int newThumbPos = (int)Math.Round(m_Value*valueInPixel);

			// set the thumb pos
			this.m_ThumbPos = newThumbPos + 5;
		}

		/// <summary>
		/// Pixel to value, inverse of SyncThumbPos: with Width 110 (length 100), thumb at 55 gives
		/// 50 / (100/255) = 127.5, rounded to 128.
		/// </summary>
		internal void SetValue()
		{
			// calculate the length of the control
			float length;
			if(this.m_Orientation == Orientation.Horizontal)
				length =  this.Width - 10;
			else
				length = this.Height - 10;

			// get value units per pixel in thumbpos 
			float valueInPixel = length/255f;

			// get the new value [-5 because of the thumb size]
			float newValue = (float)((this.m_ThumbPos-5)/valueInPixel);
			// set the value
			this.m_Value = (int)Math.Round(newValue);
		}
		
		#endregion

		#region Drawing Support

		/// <summary>
		/// The channel leaves 5 pixels at each end for the thumb tip and 9 pixels on the cross axis
		/// for the thumb triangle.
		/// </summary>
		protected internal virtual Rectangle GetColorRect()
		{
			// calculate the area where the the channel will be painted
			if(this.m_Orientation == Orientation.Horizontal)
				return new Rectangle(5, 0, this.Width - 10, this.Height-9);
			else
				return new Rectangle(0, 5, this.Width-9, this.Height - 10);
		}

		protected internal virtual Rectangle GetThumbRect()
		{
			Rectangle colorBounds = this.GetColorRect();
			// calculate the thumb bounds
			if(this.m_Orientation == Orientation.Horizontal)
				return new Rectangle(m_ThumbPos-4, colorBounds.Bottom+1, 8, 6);
			else
				return new Rectangle(colorBounds.Right+1, m_ThumbPos-4, 6, 8);			
		}

		protected internal virtual void DrawThumb(Graphics g, Rectangle thumb)
		{
			Point[] points = new Point[4];
			if(this.m_Orientation == Orientation.Horizontal)
			{
				points[0] = new Point(thumb.Left,	thumb.Bottom);
				points[1] = new Point(thumb.Left+4,	thumb.Top);
				points[2] = new Point(thumb.Right,	thumb.Bottom);
			}

			else
			{
				points[0] = new Point(thumb.Left, thumb.Top+4);
				points[1] = new Point(thumb.Right,	thumb.Bottom);
				points[2] = new Point(thumb.Right, thumb.Top);
			}
			// Repeating the first point closes the outline for DrawLines.
			points[3] = points[0];

			g.SmoothingMode = SmoothingMode.AntiAlias;

			NPalette palette = NPaletteHelper.GetParentPalette(this);
			if(palette == null)
				palette = NUIManager.Palette;

			// create brush to draw the thumb
			SolidBrush brush = new SolidBrush(palette.ColorTable.TrackBarThumb.Dark);
			// create pen to draw the borders
			Pen pen = new Pen(palette.ColorTable.m_Border.Color);

			// draw the thumb
			g.FillPolygon(brush, points);
			// draw the borders of the thumb
			g.DrawLines(pen, points);
			// reset SmoothingMode
			g.SmoothingMode = SmoothingMode.Default;
			// dispose drawing objects
			brush.Dispose();
			pen.Dispose();
		}

		protected internal virtual void DrawColorRect(Graphics g, Rectangle r)
		{
			// create a brush with the color value
			SolidBrush brush = new SolidBrush(this.m_Color);
			// set the color - needed if the restore color is smaller, but transparent
			brush.Color = this.m_Color;
			// draw the rectangle
			g.FillRectangle(brush, r);
			// dispose canvas object
			brush.Dispose();
		}
		#endregion

		#region Public Props

		/// <summary>
		/// Gets or sets the current value. Must be in the interval [0, 255].
		/// </summary>
		[
		Category("Nevron.ColorBar"),
		Description("Gets or sets the current value. Must be in the interval [0, 255]."),
		DefaultValue(0)
		]
		public int Value
		{
			set
			{
				// value out of range
				if(value < 0 || value > 255 || value == this.m_Value)
					return;

				// update the value member
				this.m_Value = value;	

				// update the thumb pos
				this.SyncThumbPos();

				// refresh the control
				this.Refresh();
			}
			
			get
			{
				return this.m_Value;
			}
		}

		/// <summary>
		/// Gets or sets the color value this bar will edit.
		/// </summary>
		[
		Category("Nevron.ColorBar"),
		Description("Gets or sets the color value this bar will edit."),
		DefaultValue(ColorBarMode.Red)
		]
		public ColorBarMode Mode
		{
			get
			{
				return this.m_Mode;
			}

			set
			{
				if(this.m_Mode == value)
					return;

				this.m_Mode = value;

				// Custom keeps the colour last assigned through Color; only the channel modes
				// replace it.
				if(this.m_Mode == ColorBarMode.Custom)
					return;

				//change the color to match the mode
				switch(value)
				{
					case ColorBarMode.Red:
						this.m_Color = Color.Red;
						break;
					case ColorBarMode.Green:
						// Lime is used because Color.Green is not full-intensity green.
						this.m_Color = Color.Lime;
						break;
					case ColorBarMode.Blue:
						this.m_Color = Color.Blue;
						break;
				}
				this.Refresh();
			}
		}

		/// <summary>
		/// Gets or sets the orientation for the color bar.
		/// </summary>
		[
		Category("Nevron.ColorBar"),
		Description("Gets or sets the orientation for the color bar."),
		DefaultValue(Orientation.Horizontal)
		] 
		public Orientation Orientation
		{
			set
			{
				if (value == this.m_Orientation)
					return;
				this.m_Orientation = value;

				// swap width and height
				int oldWidth = this.Width;
				this.Width = this.Height;
				this.Height = oldWidth;

				this.SyncThumbPos();
				this.Refresh();
			}
			get
			{
				return this.m_Orientation;
			}
		}

		/// <summary>
		/// Gets or sets the Color that will be displayed by the bar.
		/// </summary>
		[
		Description("Gets or sets the Color that will be displayed by the bar."),
		]
		public Color Color
		{
			set
			{
				this.m_Color = value;
				// Assigning any colour switches the bar to Custom, so Color is serialized only in
				// that mode.
				this.m_Mode = ColorBarMode.Custom;
				this.Refresh();
			}

			get
			{
				return this.m_Color;
			}
		}

		[NObfuscatorVisible(false)]
		private bool ShouldSerializeColor()
		{
			return this.m_Mode == ColorBarMode.Custom;
		}

		/// <summary>
		/// Gets or sets the background color of the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Color BackColor
		{
			get 
			{
				return base.BackColor;
			}
			set 
			{
				base.BackColor = value;
			}
		}

		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBackColor()
		{
			return false;
		}

		/// <summary>
		/// Gets or sets the foreground color of the control.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Color ForeColor
		{
			get 
			{
				return base.ForeColor;
			}
			set 
			{
				base.ForeColor = value;
			}
		}

		[NObfuscatorVisible(false)]
		private bool ShouldSerializeForeColor()
		{
			return false;
		}
		#endregion

		#region Fields
		internal Orientation m_Orientation;
		internal int m_Value, m_ThumbPos, m_ThumbOffset;
		internal Color m_Color;
		internal bool m_Drag;
		internal StringFormat m_StringFormat;
		internal ColorBarMode m_Mode;
		#endregion																	

		#region Events Constants

		private static readonly object EVENT_VALUE_CHANGED = new object();

		#endregion
	}
	
	#endregion	
}
