/*
 * A Windows Forms scroll bar control that keeps an integer range (Minimum, Maximum, SmallChange,
 * LargeChange) and a Value clamped to [Minimum, Maximum - LargeChange], drawn through a renderer
 * and driven by the mouse. The abstract base handles mouse down, move and up, timer-driven
 * auto-repeat, the capture flags of its three button objects, and raising ValueChanged. The
 * geometry that depends on orientation (button and thumb rectangles, hit testing, pixel-to-value
 * mapping) comes from virtual methods, which the vertical subclass overrides. Range setters
 * re-clamp the value through UpdateValue and then rebuild geometry through UpdateScrollBar, and
 * every resize rebuilds geometry in SetBoundsCore.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region ScrollBarUtilities
	/// <summary>
	/// Renderer for a classic flat look: areas are filled with palette colors, arrows are drawn as
	/// glyphs, and raised or sunken 3D borders are added.
	/// </summary>
	internal class ScrollBarRenderer: NScrollBarElementRenderer
	{
        #region Constructors

	    internal ScrollBarRenderer() {}

	    #endregion

	    #region Public Methods

        /// <summary>
        /// Zero-size buttons are skipped. A pressed button gets its arrow shifted one pixel
        /// down-right and a sunken border, which gives a pushed look. A disabled button gets an
        /// embossed arrow in system colors instead of the palette text color.
        /// </summary>
        public override void RenderButton(System.Drawing.Graphics g, NScrollBarButtonElement button)
        {
            System.Drawing.Rectangle bounds = button.Bounds;
            if(bounds.Width == 0 || bounds.Height == 0)
                return;

			bool enabled = button.Enabled;
			System.Windows.Forms.Orientation sbOrientation = button.Owner.Orientation;

			System.Drawing.Color buttonColor = m_Palette.m_ColorTable.m_Control.Color;
			System.Drawing.SolidBrush buttonBrush = new System.Drawing.SolidBrush(buttonColor);
			g.FillRectangle(buttonBrush, bounds);
			buttonBrush.Dispose();

			System.Drawing.Rectangle arrowRect = button.GetArrowRect();
            if(enabled)
			{
				if(button.ItemState == Nevron.UI.ItemState.Pressed)
					arrowRect.Offset(1,1);

				NGlyphRenderer.DrawArrow(g,arrowRect, button.Direction, 
					m_Palette.m_ColorTable.m_ControlText.Color,
					true);
			}
			else
			{
				// The light copy is drawn one pixel down-right first, so the gray arrow drawn over
				// it leaves only a highlight edge showing.
				arrowRect.Offset(1,1);
				NGlyphRenderer.DrawArrow(g, arrowRect, button.Direction, 
					System.Drawing.SystemColors.ControlLightLight,true);
			
				arrowRect.Offset(-1, -1);
				NGlyphRenderer.DrawArrow(g, arrowRect, button.Direction, 
					System.Drawing.SystemColors.GrayText,true);
			}

			// Determines the size of the button's 3D border and draws it
			bounds.Width  -= 1;
			bounds.Height -= 1;
			BorderStyle3D border3D = BorderStyle3D.Raised;
			if(button.ItemState == Nevron.UI.ItemState.Pressed)
				border3D = BorderStyle3D.Sunken;

            NUIRenderer.DrawBorder3D(g, bounds, border3D, buttonColor, 
				System.Drawing.SystemColors.ControlDark);
        }
        /// <summary>
        /// Fills the shaft with a halftone pattern of ControlLightLight and Control. If the element
        /// reports a non-empty thumb track rectangle, that part is then painted solid in the
        /// palette's control-text color.
        /// </summary>
        public override void RenderShaft(System.Drawing.Graphics g, NScrollBarElement element)
        {
            System.Drawing.Rectangle bounds = element.GetShaftBounds();
			if(bounds.Width == 0 || bounds.Height == 0)
				return;

            System.Drawing.TextureBrush lightPattern = Nevron.UI.NBrushHelper.CreateHalfToneBrush(
                System.Drawing.SystemColors.ControlLightLight, 
                System.Drawing.SystemColors.Control);

			Nevron.UI.NTextureRenderer.FillRect(g, bounds, lightPattern);
			lightPattern.Dispose();

			System.Drawing.Rectangle trackRect = element.GetThumbTrackRect();
			if(trackRect == System.Drawing.Rectangle.Empty)
				return;

			System.Drawing.SolidBrush br = new System.Drawing.SolidBrush(m_Palette.m_ColorTable.m_ControlText.Color);
			g.FillRectangle(br, trackRect);
			br.Dispose();
        }
        /// <summary>
        /// A hidden or zero-size thumb draws nothing. Otherwise the thumb is filled and given a
        /// raised border that uses the thumb color for both border colors.
        /// </summary>
        public override void RenderThumb(System.Drawing.Graphics g, NScrollBarElement element)
        {
            NThumbElement thumb = element.Thumb;
            if(!thumb.Visible)
                return;

            System.Drawing.Rectangle bounds = thumb.Bounds;
            if(bounds.Width == 0 || bounds.Height == 0)
                return;

			System.Drawing.Color thumbColor = m_Palette.m_ColorTable.m_Control.Color;
			System.Drawing.SolidBrush thumbBrush = new System.Drawing.SolidBrush(thumbColor);
			g.FillRectangle(thumbBrush, bounds);
			thumbBrush.Dispose();

            // Determines the size of the thumb's 3D border and draws it
            bounds.Width  -= 1;
            bounds.Height -= 1;

            NUIRenderer.DrawBorder3D(g, bounds, BorderStyle3D.Raised, thumbColor, thumbColor);
        }
        #endregion
	}
	#endregion

	#region NScrollBar

	/// <summary>
	/// The base class versions of the geometry methods return zero, empty or None, so the bar only
	/// lays itself out and reacts to the mouse once a subclass overrides them.
	/// </summary>
	[Designer(typeof(NScrollBarDesigner))]
	[DefaultEvent("ValueChanged")]
	[DefaultProperty("Value")]
	[LicenseProvider(typeof(NUIRunTimeLicenseProvider))]
	public abstract class NScrollBar : Control, INRendererProvider, INPaletteProvider, INUpdateable
	{
		#region Fields

		/// <summary>
		/// Created by CreateRendererCore in the constructor and replaced by the Renderer setter. It
		/// also owns the palette returned by Palette.
		/// </summary>
		protected internal NScrollBarRenderer m_Renderer;

		/// <summary>
		/// The Value setter keeps m_Value in [m_Minimum, m_Maximum - m_LargeChange]. So m_Value is
		/// the start of the visible page, and at the top value the thumb's far edge lands on the
		/// end of the track.
		/// </summary>
		internal int m_LargeChange;
		internal int m_SmallChange;
		internal int m_Maximum;
		internal int m_Minimum;
		internal int m_Value;

		/// <summary>
		/// These hold the mouse-down point, the last point seen during a thumb drag, and the offset
		/// of the press from the thumb's top-left corner. ClearCapture resets all three.
		/// </summary>
		internal Point m_ClickPoint;
		internal Point m_ThumbPoint;
		internal Point m_Diff;

		/// <summary>
		/// This is the delay before the first auto-repeat step. OnTimer then shortens the interval
		/// to 50 ms, so OnMouseDown restores this value on every press.
		/// </summary>
		internal int m_TimerInterval;
		/// <summary>
		/// Holds the unclamped proportional thumb length written by GetThumbPixelSize. UpdateThumb
		/// reads it to decide visibility, and OnThumbMove reads it to detect a drag to the end.
		/// </summary>
		internal int m_ThumbSize;

		/// <summary>
		/// Set from a left mouse down until mouse up. While it is set, HitTest returns the Pressed
		/// variants.
		/// </summary>
		internal bool m_bMouseCaptured;
		internal bool m_bHotTrack;
		internal bool m_bRaiseInnerBorder;

		// Whether the mouse is over the bar.
		internal bool m_bMouseIn
		{
			// Computed from the current cursor position on each read, not cached.
			get { return ClientRectangle.Contains(PointToClient(Control.MousePosition)); }
		}

		/// <summary>
		/// Records the hit-test result taken at mouse down and drives OnTimer's repeat. It is None
		/// when no press is in progress.
		/// </summary>
		internal HitTestResult m_State;
		internal Timer m_Timer;

		/// <summary>
		/// The thumb is a button object flagged with m_bThumb. Their m_cBounds are filled in by
		/// UpdateButtons and UpdateThumb.
		/// </summary>
		internal NScrollBarButton m_FirstBtn;
		internal NScrollBarButton m_SecondBtn;
		internal NScrollBarButton m_Thumb;

		/// <summary>
		/// Key into the Control.Events handler list, created once in the static constructor.
		/// </summary>
		private static object EventValueChanged;

		#endregion

		#region Constructors

		/// <summary>
		/// The license check runs first. The paint styles make the control paint itself,
		/// double-buffered and repainted on resize.
		/// </summary>
		public NScrollBar()
		{
			NUIManager.ValidateLicense(this.GetType(), EditionType.Professional);

			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint,true);
			this.SetStyle(ControlStyles.DoubleBuffer,true);
			this.SetStyle(ControlStyles.ResizeRedraw,true);

			m_Renderer			= CreateRendererCore();
			
			// Assigning Size runs SetBoundsCore while the button objects are still null. Its null
			// check is what lets construction get past this line.
			this.Size			= DefaultSize;

			m_LargeChange		= 10;
			m_SmallChange		= 1;
			m_Maximum			= 100;
			m_Minimum			= 0;
			m_Value				= 0;
			m_TimerInterval		= 300;
			m_ClickPoint		= Point.Empty;
			m_bHotTrack			= true;
			m_State				= HitTestResult.None;

			m_Timer = new Timer();
			m_Timer.Interval = m_TimerInterval;
			m_Timer.Tick += new System.EventHandler(this.OnTimer);

			m_FirstBtn = new NScrollBarButton(this);
			m_SecondBtn = new NScrollBarButton(this);
			m_Thumb = new NScrollBarButton(this);
			m_Thumb.m_bThumb = true;
		}
		#endregion
		
		#region  Static handlers
		/// <summary>
		/// MinimumThumbSize is a pixel length shared by every scroll bar instance.
		/// </summary>
		static NScrollBar()
		{
			MinimumThumbSize = 8;
			EventValueChanged = new object();
		}
		#endregion

		#region Events
		/// <summary>
		/// Handlers live in the Control.Events list under EventValueChanged, and OnValueChanged
		/// invokes them.
		/// </summary>
		public event ScrollBarEventHandler ValueChanged
		{
			add { this.Events.AddHandler(EventValueChanged, value); }
			remove { this.Events.RemoveHandler(EventValueChanged, value); }
		}
		#endregion
		
		#region Renderer
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NUIRenderer Renderer
		{
			get { return m_Renderer; }
			// Anything that is not an NScrollBarRenderer is rejected. The current palette colors
			// and inheritance are copied into the new renderer before the swap, so the look
			// carries over. The setter does not repaint.
			set
			{
				NScrollBarRenderer renderer = value as NScrollBarRenderer;
				if(renderer == null)
					throw new ArgumentException("You may assign only valid NScrollBarRenderer to a NScrollBar");
			
				value.m_Palette.Copy(m_Renderer.m_Palette);
				value.m_Palette.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;

				m_Renderer = renderer;
				m_Renderer.m_Parent = this;
			}
		}
		/// <summary>
		/// Called once from the base constructor, before any subclass constructor body has run.
		/// Overrides must therefore not depend on subclass fields.
		/// </summary>
		protected virtual NScrollBarRenderer CreateRendererCore()
		{
			return new NScrollBarRenderer(this);
		}
		#endregion

		#region INPaletteProvider Members

		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets the NPalette used to render the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NRunTimeBrowsable(true)]
		public NPalette Palette
		{
			get { return m_Renderer.m_Palette; }
			// A null palette is rejected. The current inheritance setting is carried onto the new
			// palette, and Refresh repaints synchronously.
			set
			{
				if(value == null)
					throw new ArgumentException("You may not assign null as Palette.");
				
				value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				m_Renderer.Palette = value;
				
				Refresh();
			}
		}	
		/// <summary>
		/// The designer serializes Palette only when the palette itself reports that it should be
		/// serialized.
		/// </summary>
		[Nevron.Utility.NObfuscatorVisible(false)]
		bool ShouldSerializePalette()
		{
			return m_Renderer.m_Palette.ShouldSerialize();
		}
		
		/// <summary>
		/// Colors are copied into the existing palette rather than replacing it. A null palette
		/// skips the copy but still re-lays out the buttons and invalidates the control and its
		/// children.
		/// </summary>
		public virtual void ApplyPalette(NPalette palette)
		{
			if(palette != null)
				this.Palette.Copy(palette);

			this.UpdateButtons();
			
			this.Invalidate(true);
		}
		
		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			// Forwards to the palette's own inheritance field.
			get { return Palette.m_PaletteInheritance; }
			set { Palette.m_PaletteInheritance = value; }
		}
		#endregion

		#region INUpdateable Members

		/// <summary>
		/// Any non-NScrollBar argument throws, null included, because the is test fails. The range
		/// goes first and Value last because each setter clamps against fields already set.
		/// LargeChange is clamped by Maximum - Minimum and SmallChange by LargeChange, so this
		/// order lets each value fit.
		/// </summary>
		public virtual void UpdateFrom(object from)
		{
			if(! (from is NScrollBar))
				throw new ArgumentException("The object to update from should be a NScrollBar!");

			NUISystem.CopyCloneableFields(from, this);

			NScrollBar bar = from as NScrollBar;
			NControlHelper.CopyControlValues(bar, this);
			
			this.Minimum			= bar.Minimum;
			this.Maximum			= bar.Maximum;
			this.LargeChange		= bar.LargeChange;
			this.SmallChange		= bar.SmallChange;
			this.Value				= bar.Value;

			this.Palette.Copy(bar.Palette);

			this.UpdateScrollBar();
		}

		#endregion

		#region Properties

		protected internal virtual Size ButtonSize
		{
			get {return Size.Empty;}
		}

		/// <summary>
		/// Returning the current Size means SetBoundsCore's clamp never lets a base-class bar
		/// shrink. Assignments to the setter are ignored.
		/// </summary>
		public override Size MinimumSize
		{
			// When the user attempts to resize the control this function
			// will be called first to find if the width and height are OK
			get { return Size; }

			// To prevent resize attempts from the user
			set {}
		}
		#endregion

		#region UpdateFunctions

		// This function updates the internal thumb and arrow rectangles on 
		// the scroll bar
		internal void UpdateScrollBar()
		{
			UpdateButtons();
			UpdateThumb();
			Invalidate();
		}

		// Virtual methods that should be overriden by the derived scroll bars
		protected internal virtual void UpdateButtons() {}
		protected internal virtual void UpdateThumb() {}

		/// <summary>
		/// Sentinel defaults: with no override, the thumb has no size, pixel-to-value mapping
		/// yields -1, and HitTest finds nothing, so mouse presses do nothing.
		/// </summary>
		protected internal virtual int GetThumbPixelSize()
		{ 
			return 0;
		}
		protected internal virtual int GetThumbPixelPosition()
		{
			return 0;
		}

		protected internal virtual float GetThumbLogicalPosition(float pixelPos)
		{
			return -1f;
		}
		protected internal virtual int GetValue(float pixelPos)
		{
			return -1;
		}

		protected internal virtual HitTestResult HitTest(Point pt)
		{
			return HitTestResult.None;
		}
		#endregion

		#region Overriden

		// Notifies other when value is changed
		protected internal virtual void OnValueChanged(ScrollBarEventArgs e)
		{
			UpdateThumb();
			Refresh();

			ScrollBarEventHandler del = Events[EventValueChanged] as ScrollBarEventHandler;
			if(del != null)
				del(this, e);
		}
		/// <summary>
		/// Called from OnMouseMove while the thumb is captured. The base version does nothing.
		/// </summary>
		protected internal virtual void OnThumbMove(Point pt)
		{
		}
		protected internal virtual bool ContinueLargeChange(bool before)
		{
			return false;
		}

		/// <summary>
		/// OnTimer uses this rectangle to stop repeating page steps once the cursor leaves it. The
		/// base version returns an empty rectangle, so no shaft repeat step is taken.
		/// </summary>
		protected internal virtual Rectangle GetThumbTrackRect()
		{
			return Rectangle.Empty;
		}

		/// <summary>
		/// Returns the bar to idle: state None, all three buttons Default, capture cleared, then a
		/// synchronous repaint. It leaves m_bMouseCaptured unchanged.
		/// </summary>
		internal void Reset()
		{
			m_State = HitTestResult.None;

			m_FirstBtn.m_State = InteractiveState.Default;
			m_SecondBtn.m_State = InteractiveState.Default;
			m_Thumb.m_State		 = InteractiveState.Default;

			ClearCapture();

			Refresh();
		}
		internal void ClearCapture()
		{
			m_FirstBtn.m_bCaptured	 = false;
			m_SecondBtn.m_bCaptured    = false;
			m_Thumb.m_bCaptured      = false;

			m_Diff		 = Point.Empty;
			m_ClickPoint = Point.Empty;
			m_ThumbPoint = Point.Empty;
		}
		/// <summary>
		/// Checks the first button, then the second, then the thumb, and returns the first one
		/// captured, or null if none is.
		/// </summary>
		internal NScrollBarButton GetCapture()
		{
			if(m_FirstBtn.m_bCaptured)
				return m_FirstBtn;
			if(m_SecondBtn.m_bCaptured)
				return m_SecondBtn;
			if(m_Thumb.m_bCaptured)
				return m_Thumb;
			return null;
		}
		/// <summary>
		/// Re-applies the value clamp after a range change. Example: Maximum 100, LargeChange 10,
		/// m_Value 95 becomes 90 through the Value setter, which raises ValueChanged. An already
		/// valid value hits the setter's equality check and raises nothing.
		/// </summary>
		public void UpdateValue()
		{
			int iValue = m_Value;

			iValue = Math.Min(m_Maximum - m_LargeChange,  iValue);
			iValue = Math.Max(m_Minimum, iValue);

			this.Value = iValue;
		}

		#endregion

		#region   EventsDelegates

		/// <summary>
		/// The renderer and timer are disposed only on an explicit Dispose, not from the finalizer
		/// path.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				m_Renderer.Dispose();
				m_Timer.Dispose();
			}

			base.Dispose( disposing );
		}
		/// <summary>
		/// Disabling hides the thumb and clears any pressed state. Enabling lets UpdateThumb decide
		/// thumb visibility again.
		/// </summary>
		protected override void OnEnabledChanged(EventArgs e)
		{
			bool enabled = Enabled;
			if(!enabled)
				m_Thumb.m_bVisible = false;
			else
				UpdateThumb();

			if(!enabled)
				Reset();

			base.OnEnabledChanged (e);
		}

		/// <summary>
		/// The renderer draws the first button, then the second, then the thumb, so the thumb is
		/// painted last.
		/// </summary>
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e) 
		{
			Graphics graphics = e.Graphics;
			m_Renderer.DrawButton(graphics, m_FirstBtn);
			m_Renderer.DrawButton(graphics, m_SecondBtn);
			m_Renderer.DrawButton(graphics, m_Thumb);
		}
		/// <summary>
		/// The standard background is painted first, then the renderer paints the parent's
		/// background.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground (e);

			m_Renderer.DrawParentBackground(e.Graphics);
		}

		/// <summary>
		/// Only the left button counts. Each button or shaft press changes Value once at once and
		/// starts the repeat timer. A thumb press only records the grab offset and leaves the timer
		/// off.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e) 
		{
			base.OnMouseDown (e);

			if(e.Button != System.Windows.Forms.MouseButtons.Left)
				return;
			
			// Must be set before HitTest so it returns the Pressed results this switch matches.
			m_bMouseCaptured = true;

			Point pt = new Point(e.X, e.Y);
			m_ThumbPoint = pt;
			m_ClickPoint = pt;
			m_State = HitTest(pt);
			if(m_State == HitTestResult.None)
				return;

			bool startTimer = true;

			switch(m_State)
			{	
				case HitTestResult.FirstButtonPressed:
				{
					m_FirstBtn.m_bCaptured  = true;
					m_FirstBtn.UpdateState();
					Value -= m_SmallChange;
				}
					break;
				case HitTestResult.SecondButtonPressed:
				{
					m_SecondBtn.m_bCaptured = true;
					m_SecondBtn.UpdateState();
					Value += m_SmallChange;
				}
					break;
				case HitTestResult.ThumbPressed:
				{
					// A hidden thumb, shown when there is too little room, makes presses on the
					// thumb and on the shaft do nothing.
					if(!m_Thumb.m_bVisible)
						return;

					m_Thumb.m_bCaptured	 = true;
					m_Thumb.UpdateState();

					m_ClickPoint	 = pt;
					// Example: a press at (5,40) on a thumb whose top-left is (0,30) gives m_Diff
					// (5,10), which keeps the grab point fixed during the drag.
					m_Diff			 = new Point(pt.X -
												 m_Thumb.m_cBounds.X,
												 pt.Y -
												 m_Thumb.m_cBounds.Y);
					
					startTimer = false;
				}
					break;

				case HitTestResult.BeforeThumbPressed:
				{
					if(!m_Thumb.m_bVisible)
						return;
					Value -= m_LargeChange;
				}
					break;
				case HitTestResult.AfterThumbPressed:
				{
					if(!m_Thumb.m_bVisible)
						return;
					Value += m_LargeChange;
				}
					break;
			}

			if(!startTimer)
				return;

			// Restored on every press because OnTimer shortens the interval to 50 ms after the
			// first repeat.
			m_Timer.Interval = m_TimerInterval;
			m_Timer.Start();
		}

		/// <summary>
		/// Ends any press: clears capture and state, stops auto-repeat and repaints. With hot
		/// tracking off, OnMouseMove does not refresh button states, so they are refreshed here.
		/// </summary>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp (e);

			m_bMouseCaptured = false;
			this.ClearCapture();
			if(!m_bHotTrack)
			{
				m_FirstBtn.UpdateState();
				m_Thumb.UpdateState();
				m_SecondBtn.UpdateState();
			}
			m_State = HitTestResult.None;
			m_Timer.Stop();
			Refresh();
		}
		/// <summary>
		/// The HitTest result is not stored, so m_State keeps its mouse-down value. During a press
		/// only the captured button is updated and thumb drags are forwarded. Otherwise, with hot
		/// tracking on, all three buttons refresh their state.
		/// </summary>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove (e);

			Point pt = new Point(e.X, e.Y);

			this.HitTest(pt);
			if(m_bMouseCaptured)
			{
				NScrollBarButton capture = GetCapture();
				if(capture == null)
					return;

				capture.UpdateState();
				if(capture.m_bThumb)
					OnThumbMove(pt);
				return;
			}

			if(!m_bHotTrack)
				return;

			m_FirstBtn.UpdateState();
			m_SecondBtn.UpdateState();
			m_Thumb.UpdateState();

		}
		/// <summary>
		/// Leaving the control stops repeating and resets all state, which also ends a thumb drag
		/// in progress.
		/// </summary>
		protected override void OnMouseLeave(System.EventArgs e)
		{
			base.OnMouseLeave (e);

			m_Timer.Stop();

			Reset();
		}

		/// <summary>
		/// Runs on every move or resize. Width and height are raised to MinimumSize before the base
		/// call, and the geometry is rebuilt afterwards.
		/// </summary>
		protected override void SetBoundsCore( int x, int y, int width, int height,
			BoundsSpecified specified )
		{
			// Make sure that the control if not smaller than the minimum
			// allowed control size
			Size szMinSize = this.MinimumSize;

			width  = Math.Max( width, szMinSize.Width );
			height = Math.Max( height, szMinSize.Height );

			// Call the base class
			base.SetBoundsCore (x, y, width, height, specified);

			// Mono calls this from the constructor's Size assignment, before the buttons exist.
			if (m_FirstBtn == null)
				return;

			// Update the internal rectangles and the thumb
			UpdateButtons();
			UpdateThumb();
		}

		/// <summary>
		/// Auto-repeat tick. It reads the cursor position itself because the tick carries no mouse
		/// data. A button repeats only while the cursor stays inside it; the timer keeps running,
		/// so moving back inside resumes stepping. Example: holding the second button steps at
		/// once, then after 300 ms, then every 50 ms.
		/// </summary>
		protected virtual void OnTimer(object sender, System.EventArgs e)
		{
			if(!m_bMouseCaptured)
			{
				m_Timer.Stop();
				this.Reset();
				return;
			}
			Point pt = PointToClient(Control.MousePosition);
			switch(m_State)
			{
				case HitTestResult.FirstButtonPressed:
				{
					if(!m_FirstBtn.m_cBounds.Contains(pt))
					{
						m_FirstBtn.UpdateState();
						return;
					}
					Value -= m_SmallChange;
					m_Timer.Interval = 50;
				}
					break;
				case HitTestResult.SecondButtonPressed:
				{
					if(!m_SecondBtn.m_cBounds.Contains(pt))
					{
						m_SecondBtn.UpdateState();
						return;
					}
					Value += m_SmallChange;
					m_Timer.Interval = 50;
				}
					break;
				// The track rectangle shrinks as the thumb moves toward the cursor, so page steps
				// stop once the thumb reaches the cursor.
				case HitTestResult.BeforeThumbPressed:
				{
					Rectangle trackRect = GetThumbTrackRect();
					if(!trackRect.Contains(pt))
						return;

					Value -= m_LargeChange;
					m_Timer.Interval = 50;
				}
					break;
				case HitTestResult.AfterThumbPressed:
				{
					Rectangle trackRect = GetThumbTrackRect();
					if(!trackRect.Contains(pt))
						return;
					
					Value += m_LargeChange;
					m_Timer.Interval = 50;
				}
					break;
			}
		}
        #endregion

		#region MinimumThumbSize
		/// <summary>
		/// Set to 8 pixels in the static constructor. It bounds both the thumb length and the
		/// vertical bar's minimum height.
		/// </summary>
		static internal int MinimumThumbSize;
	
		#endregion

		#region Properties

		[Category("Nevron.ScrollBar")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(0)]
		[Description("Gets or sets the minimum position of the thumb.")]
		public int Minimum
		{
			get { return m_Minimum; }
			// Raising Minimum above Maximum pulls Maximum up with it. m_Value is raised directly,
			// so no event fires for that change. Example: Minimum 0 to 20 with Value 5 stores 20,
			// and UpdateValue then sees no change and raises nothing.
			set
			{
				if(m_Minimum == value)
					return;

				if(m_Maximum < value)
					m_Maximum = value;

				if(value > m_Value)
					m_Value = value;

				m_Minimum = value;
				UpdateValue();
				UpdateScrollBar();
			}
		}

		[Category("Nevron.ScrollBar")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(100)]
		[Description("Gets or sets the maximum position of the thumb.")]
		public int Maximum
		{
			get { return m_Maximum; }
			// Lowering Maximum below Minimum pulls Minimum down. Example: Maximum 100, LargeChange
			// 10, Value 80, setting Maximum 50: Value becomes 50 under the old maximum, then
			// UpdateValue clamps it to 40, so ValueChanged fires twice.
			set
			{
				if(m_Maximum == value)
					return;

				if(m_Minimum > value)
					m_Minimum = value;

				if(value < m_Value)
					this.Value = value;

				m_Maximum = value;
				UpdateValue();
				UpdateScrollBar();
			}
		}

		[Category("Nevron.ScrollBar")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(0)]
		[Description("Gets or sets the current value of the NScrollBar.")]
		public virtual int Value
		{
			get { return m_Value; }
			// The clamp takes Maximum - LargeChange first and Minimum last, so Minimum wins when
			// the range is smaller than LargeChange. Example with 0..100 and LargeChange 10: 95
			// gives 90 and -5 gives 0. The event fires only if the stored value really changed,
			// and the event args carry the old value.
			set
			{
				
				if(m_Value == value)
					return;

				int oldValue = m_Value;

				value = Math.Min(m_Maximum - m_LargeChange,  value);
				value = Math.Max(m_Minimum, value);

				m_Value = value;

				if(m_Value == oldValue)
					return;

				ScrollBarEventArgs valueChange = new ScrollBarEventArgs(this, oldValue);

				OnValueChanged(valueChange);
			}
		}
		[Category("Nevron.ScrollBar")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(1)]
		[Description("Gets or sets the small change of the NScrollBar.")]
		public int SmallChange
		{
			get { return m_SmallChange; }
			// Kept between 1 and LargeChange. Example: with LargeChange 10, 25 becomes 10. The
			// early equality test compares the unclamped input.
			set
			{
				if(m_SmallChange == value)
					return;
	
				value = Math.Max(1, value);
				value = Math.Min(value, m_LargeChange);
				m_SmallChange = value;

				UpdateValue();
				UpdateScrollBar();
			}
		}
		[Category("Nevron.ScrollBar")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(10)]
		[Description("Gets or sets the large change of the NScrollBar.")]
		public int LargeChange
		{
			get { return m_LargeChange; }
			// Kept at least 1 and at most Maximum - Minimum, so when Maximum equals Minimum the
			// result is 0. It also sets the upper bound of Value, which UpdateValue re-applies.
			set
			{
				if(m_LargeChange == value)
					return;
	
				value = Math.Max(1, value);
				value = Math.Min(value, m_Maximum - m_Minimum);
				m_LargeChange = value;

				UpdateValue();
				UpdateScrollBar();
			}
		}

		[Category("Nevron.ScrollBar")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(true)]
		[Description("Gets or sets a value whether the scrollbar will track the mouse hover.")]
		public bool HotTrack
		{
			get { return m_bHotTrack; }
			// When this is off, hovering does not change button states.
			set
			{ 
				m_bHotTrack = value;
				Refresh();
			}
		}

		[System.ComponentModel.Browsable (false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual System.Windows.Forms.Orientation Orientation
		{
			get {return System.Windows.Forms.Orientation.Horizontal;}
		}
		#endregion

		#region Hide
		/// <summary>
		/// Hidden from the property grid and editor, and ShouldSerializeBackColor returning false
		/// keeps the designer from writing it.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new System.Drawing.Color BackColor
		{
			get { return base.BackColor; }
			set {base.BackColor = value;}
		}
		[Nevron.Utility.NObfuscatorVisible(false)]
		bool ShouldSerializeBackColor()
		{
			return false;
		}

		/// <summary>
		/// Hidden the same way as BackColor, and never serialized.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new System.Drawing.Color ForeColor
		{
			get { return base.ForeColor; }
			set {base.ForeColor = value;}
		}
		[Nevron.Utility.NObfuscatorVisible(false)]
		bool ShouldSerializeForeColor()
		{
			return false;
		}
		#endregion
	}
	#endregion

	#region NVScrollBar

	/// <summary>
	/// Vertical bar: the first button sits at the top, the second at the bottom, and the thumb
	/// travels between them. Sizes come from the system's vertical scroll bar metrics.
	/// </summary>
	[ToolboxBitmap(typeof(NVScrollBar), "Resources.ToolboxBitmaps.NVScrollBar.bmp")]
	[LicenseProvider(typeof(Nevron.UI.WinForm.Controls.NUIRunTimeLicenseProvider))]
	public class NVScrollBar: NScrollBar
	{
		/// <summary>
		/// Runs after the base constructor has already created the buttons, so only the arrow
		/// directions are set here.
		/// </summary>
		public NVScrollBar()
		{
			m_FirstBtn.m_Direction = Nevron.UI.Direction.Top;
			m_SecondBtn.m_Direction = Nevron.UI.Direction.Bottom;
			m_Thumb.m_Direction = Nevron.UI.Direction.Top;
		}

		protected override Size DefaultSize
		{
			get { return new Size(SystemInformation.VerticalScrollBarWidth, 80); }
		}

		/// <summary>
		/// Each arrow button spans the full width and is one system arrow height tall.
		/// </summary>
		protected internal override Size ButtonSize
		{
			get
			{
				Size s = new Size(this.Width, SystemInformation.VerticalScrollBarArrowHeight);
				
				return s;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public override Size MinimumSize
		{
			// When the user attempts to resize the control this function
			// will be called first to find if the width and height are OK
			get
			{
				// Room for both arrow buttons plus twice the minimum thumb length. Example: with
				// an arrow height of 17, the minimum height is 2*17 + 2*8 = 50.
				int width = SystemInformation.VerticalScrollBarWidth;
				int height = SystemInformation.VerticalScrollBarArrowHeight;

				return new Size(width, 2 * height + 2 * MinimumThumbSize);
			}

			// To prevent resize attempts from the user
			set{}
		}

        #region Updates
		/// <summary>
		/// The first button is a band across the top and the second a band across the bottom. The
		/// arrow glyph is half the button height wide, rounded down to even, and half that tall.
		/// Example: height 17 gives an 8x4 glyph at offset (4,6) in a 17-wide button. The second
		/// glyph sits one pixel further right and down.
		/// </summary>
		protected internal override void UpdateButtons()
		{
			Size szArrowBox = this.ButtonSize;

			m_FirstBtn.m_cBounds = new Rectangle(0, 
				0, 
				this.Width, 
				szArrowBox.Height);

			int iArrowWidth  = szArrowBox.Height / 2;
			
			// Forces an even width. Example: 18 / 2 = 9 becomes 8.
			if (0 != (iArrowWidth % 2))
				iArrowWidth--;

			int iArrowHeight = iArrowWidth  / 2;

			Rectangle btnBounds  = m_FirstBtn.m_cBounds;

			m_FirstBtn.m_cbtnBounds = new Rectangle(btnBounds.Left + (btnBounds.Width - iArrowWidth) / 2,
				btnBounds.Top + (btnBounds.Height - iArrowHeight)/ 2, 
				iArrowWidth, 
				iArrowHeight);
			m_SecondBtn.m_cBounds = new Rectangle(0, 
				Height - szArrowBox.Height, 
				Width, 
				szArrowBox.Height);

			btnBounds  = m_SecondBtn.m_cBounds;
			
			m_SecondBtn.m_cbtnBounds = new Rectangle(
				btnBounds.Left + (btnBounds.Width - iArrowWidth) / 2 + 1,
				btnBounds.Top + (btnBounds.Height - iArrowHeight)/ 2 + 1, 
				iArrowWidth, 
				iArrowHeight);
		}

		/// <summary>
		/// GetThumbPixelSize must run before the visibility test because it writes m_ThumbSize. The
		/// thumb is then kept below the top button, at least 4 pixels long, no longer than the
		/// track, and clear of the bottom button. Example: Height 100, arrow 17, range 0..100,
		/// LargeChange 10, Value 45 gives size 8 and top round(45*66/100 + 17) = 47.
		/// </summary>
		protected internal override void UpdateThumb()
		{
			int iPos = GetThumbPixelPosition();
			int iSize = GetThumbPixelSize();
	
			if(m_ThumbSize < MinimumThumbSize)
				m_Thumb.m_bVisible = Height > this.MinimumSize.Height;
			else
				m_Thumb.m_bVisible = true;

			// Determine the size of the thumb area
			int iArrowSize = SystemInformation.VerticalScrollBarArrowHeight;
			iPos = Math.Max(iArrowSize, iPos);

			iSize = Math.Max(iSize, 4);
			iSize = Math.Min(iSize, Height - iArrowSize*2);

			iPos = Math.Min(Height - iArrowSize - iSize, iPos);
			
			m_Thumb.m_cBounds = new Rectangle(0, iPos, Width, iSize);
		}

		/// <summary>
		/// Both branches give pt.Y - m_Diff.Y, the thumb top that keeps the grab offset. Past the
		/// last position the value snaps to Maximum - LargeChange. Example with the sizes above:
		/// cursor 60, offset 5, top 55 gives round(100*(55-17)/66) = 58.
		/// </summary>
		protected internal override void OnThumbMove(Point pt)
		{
			Size szArrowBox = this.ButtonSize;
			int iY = m_Diff.Y;

			int iTmp;
			if(pt.Y >= m_ThumbPoint.Y)
				iTmp = pt.Y - iY;
			else
				iTmp = -(iY - pt.Y);

			int iHeight = Height;
					
			iTmp = Math.Max(szArrowBox.Height, iTmp); 

			bool bMove = iTmp > iHeight - szArrowBox.Height - m_ThumbSize;

			if(bMove)
				this.Value = m_Maximum - m_LargeChange;
			else
			{
				int iValue = (int)Math.Round(this.GetThumbLogicalPosition(iTmp));
				this.Value = iValue + m_Minimum;
			}

			m_ThumbPoint = pt;
		}

		/// <summary>
		/// Returns the shaft strip between the top button and the thumb, or between the thumb and
		/// the bottom button, depending on which side was pressed. Otherwise it returns empty.
		/// </summary>
		protected internal override Rectangle GetThumbTrackRect()
		{
			Size szArrowBox = this.ButtonSize;
			Rectangle thumbBounds = m_Thumb.m_cBounds;

			switch(m_State)
			{
				case HitTestResult.BeforeThumbPressed:
				{
					return new Rectangle(0, szArrowBox.Height, 
						Width, thumbBounds.Top - szArrowBox.Height);
				}

				case HitTestResult.AfterThumbPressed:
				{
					return new Rectangle(0, thumbBounds.Bottom, 
						Width, Height - thumbBounds.Bottom - szArrowBox.Height);
				}
			}

			return Rectangle.Empty;
		}
        #endregion

		#region Properties

		/// <summary>
		/// Thumb length is the track length times LargeChange / (Maximum - Minimum). Example: a 66
		/// px track with 10/100 gives 7, stored unclamped in m_ThumbSize. The minimum clamp is
		/// applied last, so it wins over a track shorter than 8.
		/// </summary>
		protected internal override int GetThumbPixelSize()
		{
			Rectangle rc = ClientRectangle;
			Size szArrowBox = this.ButtonSize;
			float iResult = rc.Height - szArrowBox.Height * 2;

			float iMax = this.m_Maximum;
			float iMin = this.m_Minimum;
			float iLarge = m_LargeChange;

			float fPages = (iMax - iMin)/iLarge;
			int iSize = (int)Math.Round((double)iResult / (double)fPages);

			m_ThumbSize = iSize;

			iSize = Math.Min((int)Math.Round(iResult), iSize);
			iSize = Math.Max(MinimumThumbSize, iSize);
		
			
			return iSize;
		}

		/// <summary>
		/// Maps Value - Minimum linearly onto the track, offset by the top button's height.
		/// </summary>
		protected internal override int GetThumbPixelPosition()
		{
			SizeF szArrowBox = this.ButtonSize;
			float iResult = ClientRectangle.Height - szArrowBox.Height * 2;

			float fScale = m_Maximum - m_Minimum;

			float fTrack = m_Value - m_Minimum;

			return (int)Math.Round(fTrack * iResult / fScale + szArrowBox.Height);
		}

		/// <summary>
		/// The inverse of GetThumbPixelPosition. It returns an offset from Minimum, which the
		/// caller adds back.
		/// </summary>
		protected internal override float GetThumbLogicalPosition(float pixelPos)
		{
			Size szArrowBox = this.ButtonSize;
			float iMax = this.m_Maximum;
			float iMin = this.m_Minimum;

			float iResult = ClientRectangle.Height - szArrowBox.Height * 2;

			float fScale = iMax - iMin;

			return fScale * (pixelPos - szArrowBox.Height)  / iResult;
		}

        #endregion

		#region HitTest
		/// <summary>
		/// The tests run in a fixed order. The second button is tested before the after-thumb test
		/// so the button wins for points inside it. Only Y is compared for the shaft zones. A point
		/// on the row at the thumb's Bottom falls in neither zone, because Contains excludes that
		/// row, and returns None.
		/// </summary>
		protected internal override HitTestResult HitTest(Point pt)
		{
			Rectangle firstButtonBounds = m_FirstBtn.m_cBounds;
			if(firstButtonBounds.Contains(pt))
				return m_bMouseCaptured ? HitTestResult.FirstButtonPressed : HitTestResult.FirstButton;

			Rectangle thumbBounds = m_Thumb.m_cBounds;

			if(thumbBounds.Contains(pt))
				return m_bMouseCaptured ? HitTestResult.ThumbPressed : HitTestResult.Thumb;

			if(thumbBounds.Top > pt.Y)
				return m_bMouseCaptured ? 
					HitTestResult.BeforeThumbPressed : HitTestResult.BeforeThumb;

			Rectangle secondButtonBounds = m_SecondBtn.m_cBounds;

			if(secondButtonBounds.Contains(pt))
				return m_bMouseCaptured ? HitTestResult.SecondButtonPressed : HitTestResult.SecondButton;
			
			if(pt.Y > thumbBounds.Bottom)
				return m_bMouseCaptured ? 
					HitTestResult.AfterThumbPressed : HitTestResult.AfterThumb;

			return HitTestResult.None;
		}

		/// <summary>
		/// Overrides the base Horizontal value.
		/// </summary>
		public override System.Windows.Forms.Orientation Orientation
		{
			get	{return System.Windows.Forms.Orientation.Vertical;}
		}
		#endregion
	}
	#endregion

}
