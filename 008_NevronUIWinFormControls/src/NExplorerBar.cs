using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region Class NExplorerBar
	/// <summary>
	/// It is similar to a Vertical Panel allowing multiple NExpander controls to be displayed one after the other. 
	/// It is however different from a Panel in that it is a bit smarter about the 
	/// position of its contents, depending on resizing. It also does not add any color to its surface 
	/// except for that of its default, gradient background image.
	/// <para>When the explorer bar is smaller than the sum of all child expander heights, it displays an
	/// NVScrollBar, which allows the user to view all expanders by scrolling through the expander explorer bar 
	/// content.</para>
	/// <para>When the explorer bar is larger than the sum of all child expander heights, all expanders are
	/// fused from the top of the explorer bar.</para>
	/// <para>The explorer bar is simple container and its children can be set only NExpander controls (or derived). 
	/// Other types of controls are not supported.</para>
	/// <para>The NPadding attribute of the control allows its child expanders to be inset within
	/// a margin. It is handy when one wants to have vertical space between NExpander's upper edge
	/// and the explorer bar Client Rectangle.</para>
	/// <para>The ExpanderOffset property specifies the vertical distance between two expanders
	/// in the explorer bar. That property also adds an additional top padding that specifies the
	/// top edge of the first expander.</para>
	/// </summary> 
	[
	// Provide license functionality
	LicenseProvider(typeof(IDCLicenseProvider)), 
	// Provide TB graphics when item are dragged from the toolbox
	ToolboxBitmap(typeof(NExplorerBar), "Resources.ToolboxBitmaps.NExplorerbar.bmp"), 
	// Provide a design time support
	Designer(typeof(ExplorerBarDesigner)),
	// Provide a default property in the designer
	DefaultProperty("Palette")
	]
	public class NExplorerBar : NControl, ISupportInitialize, INPaletteProvider
	{ 
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NExplorerBar()
		{
			// Validate the license
			NUIManager.ValidateLicense(this.GetType(), EditionType.Enterprise);

			// Not opaque
			this.SetStyle(ControlStyles.ResizeRedraw, true);

			// Scrollable
			m_bScrollable = true;
            
			// Allocate background
			m_Background = new NSegmentedImage();
			// Any change to the background image, gradient or segment settings repaints the whole
			// control and its children.
			m_Background.PropertyChanged += new PropertyChangedEventHandler(OnImageChange);

			// Allocate the scroll bar
			m_Scroll = new NVScrollBar();
			// Scroll units are pixels: Maximum becomes the total expander height and LargeChange
			// the visible height, so SmallChange 1 steps one pixel.
			m_Scroll.SmallChange = 1;
			m_Scroll.Minimum = 0;
			// Hidden until UpdateScrollBar finds the expanders taller than the display area;
			// DisplayRectangle only narrows while it is visible.
			m_Scroll.Visible = false;
			m_Scroll.Width = SystemInformation.VerticalScrollBarWidth;
			m_Scroll.Parent = this;
			// Showing or hiding the bar changes DisplayRectangle width, so expanders must be
			// re-laid out to the new width.
			m_Scroll.VisibleChanged += new EventHandler(OnScrollBarVisibleChanged);
			m_Scroll.ValueChanged += new ScrollBarEventHandler(OnScrollBarValueChanged);

			// Create simple layout event args
			m_LayoutEventArgs = new LayoutEventArgs(null, null);

			// Create the palette 
			m_Palette = new NUIPalette();
			// A change fired by the palette itself re-applies it to this control and all children
			// through ApplyPalette(null).
			m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);

			// Initialize padding
			m_Padding = new NPadding();
			// Must stay in step with ShouldSerializePadding, which treats 8 on all sides as the
			// default.
			m_Padding.All = 8;
			m_Padding.PropertyChanged += new NPropertyChangedEventHandler(OnPaddingChanged);

			// Default offset
			m_nExpanderOffset = 8;

			// Aplly the default palette
			ApplyPalette(null);
		}
		#endregion
		#region ISupportInitialize implementation
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		public void BeginInit()
		{
			// While set, OnLayout and OnPaddingChanged skip layout and ScrollPosition only records
			// its value, so designer-generated property order cannot produce half-built layouts.
			m_bInitializing = true;
		}
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		public void EndInit()
		{
			// Clear the flag before PerformLayout, otherwise OnLayout would return early.
			m_bInitializing = false;

			// Fix the layout
			this.PerformLayout();

			// Fix the scroll bar position
			if (m_nScrollPosition > 0 && m_bScrollable)
				m_Scroll.Value = m_nScrollPosition;
		}
		#endregion
		#region UI Style Support
		/// <summary>
		/// Gets or sets the NPalette used to render the container
		/// </summary>
		[
		Description("Gets or sets the NPalette used to render the control."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public NPalette Palette
		{
			get
			{
				return m_Palette;
			}
			set
			{
				// 1. validate 
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				// 2. use the current inheritance flags (instead of the ones in the new palette)
				value.PaletteInheritance = m_Palette.PaletteInheritance;

				// 3. assign the palette
				m_Palette.PaletteChanged -= new PaletteChangeEventHandler(OnPaletteChanged);
				m_Palette = value;
				m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);
				NUIManager.UpdateChildControls(this, m_Palette);

				// 4. invalidate if control is visible
				this.Invalidate(true);
			}
		}
		[NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
			// Serialization of the palette follows the palette's own notion of having changed.
			return m_Palette.ShouldSerialize();
		}
		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a higher level Palette change.
		/// </summary>
		[
		Description("Gets or sets a value which Palette value will be applied on a higher level Palette change."),
		DefaultValue(PaletteInheritance.All)
		]
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				return m_Palette.PaletteInheritance;
			}
			set
			{
				m_Palette.PaletteInheritance = value;
			}
		}
		/// <summary>
		/// This member overrides Control.DisplayRectangle
		/// </summary>
		public override System.Drawing.Rectangle DisplayRectangle
		{
			get
			{
				Rectangle r = base.DisplayRectangle;

				// No need for calculation if the scrollbar is hidden
				if (!m_Scroll.Visible)
					return r;

				// Reduce width to make room for the scroll bar
				r.Width -= (m_Scroll.Width + 1);
				return r;
			}
		}
		/// <summary>
		/// Disposes the chils controls and resources
		/// </summary>
		/// <param name="disposing">Indicates whether managed resources should be disposed.</param>
		protected override void PerformDispose(bool disposing)
		{
			base.PerformDispose(disposing);

			// Clear padding events
			m_Padding.ClearEvents();

			// Dispose images and gradients
			if (m_Background != null)
				m_Background.Dispose();

			// Dispose palette
			if (m_Palette != null)
				m_Palette.Dispose();	
		}
		/// <summary>
		/// Applies an NPalette to the entire control
		/// </summary>
		/// <param name="palette">NPalette to apply.</param>
		public void ApplyPalette(NPalette palette)
		{            
			// Apply the new one
			m_Palette.m_SuspendEvents++;

			// Use the new palette
			if (palette != null)
				m_Palette.Copy(palette);

			m_Palette.m_SuspendEvents--;
        
			// Update the width of the scrollbar according to the current UI style
			m_Scroll.Width = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth;

			// Update all children
			NUIManager.UpdateChildControls(this, m_Palette);

			// Update the state
			this.Invalidate(true);
		}
		#endregion
		#region Overrides
		/// <summary>
		/// This member overrides Control.OnControlAdded
		/// </summary>
		protected override void OnControlAdded(ControlEventArgs e)
		{
			// Call base
			base.OnControlAdded (e);

			// Get child control
			Control child = e.Control;

			// Skip the scroll bar
			if (child == m_Scroll)
				return;

			// Validate
			if (child is NExpander == false)
				throw new ArgumentException ("You may add controls of type NExpander only!");

			// Apply palette to child expander
			((NExpander)child).ApplyPalette(m_Palette);
		}
		/// <summary>
		/// This member overrides Control.OnLayout
		/// </summary>
		protected override void OnLayout(LayoutEventArgs e)
		{
			// Call base
			base.OnLayout (e);

			// No need to layout when still initializing
			if (m_bInitializing || m_reentrancyCount != 0)
				return;

			// Can not update layout if we have no last layout event
			if (m_LayoutEventArgs == null)
				return;

			// Special case: animation.
			if (e.AffectedControl is NExpander)
			{
				// During an expander's own animation only its target width is fitted; full
				// re-layout is driven by OnExpanderAnimation instead.
				NExpander expander = (NExpander)e.AffectedControl;

				// Using test flag avoids calling Animating twice.
				bool bAnimating = expander.m_Flags[NExpander.m_iStateAnimating];

				// Only fit the width of the animating expander
				if (bAnimating)
				{
					AdjustExpandedWidth(expander);
					return;
				}
			}

			// Layout expanders
			LayoutExpanders();

			// Update scroll bar
			if (m_Scroll == null || ExpanderAnimationInProgress)
				return;

			UpdateScrollBar();
			LayoutScrollBar();
		}
		/// <summary>
		/// This member overrides Control.DefaultSize
		/// </summary>
		protected override System.Drawing.Size DefaultSize 
		{
			get {return new Size(250, 300);}
		}
		/// <summary>
		/// This member overrides Control.SetBoundsCore
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// Adjust to maintain minimum size
			width = Math.Max(MinSize.Width, width);
			// Sizes below 30x30 are raised silently, whatever bounds the caller asks for.
			height = Math.Max(MinSize.Height, height);
			// Let Control perform SetBoundsCore now...
			base.SetBoundsCore (x, y, width, height, specified);
		}

		/// <summary>
		/// This member overrides Control.OnPaintBackground
		/// </summary>
		protected override void OnPaintBackground(System.Windows.Forms.PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			Rectangle rect = base.ClientRectangle;

			// A transparent BackColor paints the parent first, then the image or style background
			// draws on top of it.
			if (this.BackColor == Color.Transparent)
				this.PaintTransparentBackground(g, rect);

			// 1. Paint a custom background
			if (m_Background.Image != null)
			{
				// A user image replaces both the themed and gradient backgrounds.
				m_Background.Paint(g, rect, ImageSegment.All);

				// don't paint anything else
				return;
			}

			Color gcFrom = Color.Empty;
			Color gcTo = Color.Empty;

			// 2. Paint the background
			ColorScheme colorScheme = m_Palette.Scheme;
		
			// The themed or flat system background is used only for the WindowsDefault scheme;
			// every other scheme gets a vertical light-to-dark gradient.
			if (colorScheme == ColorScheme.WindowsDefault)
			{
                // use visual styles
                if (m_Palette.IsXPThemeEnabled)
                    NUxTheme.DrawThemeBackground(WindowClass.ExplorerBar, g, 13, 1, rect);
                else
                    // use flat style background
                    g.Clear(SystemColors.Window);
			}
			else
			{
				// For some UI styles paint a gradient background
				gcFrom = m_Palette.ColorTable.m_Control.Light;
				gcTo = m_Palette.ColorTable.m_Control.Dark;

				// paint gradient background
				LinearGradientBrush brush = new LinearGradientBrush(rect, gcFrom, gcTo, 90);
				// Angle 90 runs the gradient from top (light) to bottom (dark).
				g.FillRectangle(brush, rect);
				brush.Dispose();
			}
		}
		#endregion
		#region Internal and Protected Methods
		/// <summary>
		/// Updates the scroll bar's Visible, Enabled state and Maximum value
		/// </summary>
		protected internal virtual void UpdateScrollBar()
		{
			// If not scrollable remove the vertical scroll bar
			if (!m_bScrollable)
			{
				m_Scroll.Visible = false;
				return;
			}

			// DisplayRectangle already excludes the scroll bar when it is visible, so the visible
			// height is measured without it.
			Rectangle r = DisplayRectangle;

			int nHeight = r.Height;
			int totalHeight = TotalExpandersHeight;

			// Get the difference
			int diff = totalHeight - nHeight;

			// There are no meaningful diff value  
			bool bShowScroll = (diff > 0);

			if (!bShowScroll)
			{
				// Only an exact fit resets the position; when content is shorter the value is left
				// as is while the bar is hidden.
				if (diff == 0)
					m_Scroll.m_Value = 0;

				// Hide the scroll bar
				m_Scroll.Visible = false;
				return;
			}

			// Example: 500 px of expanders in a 300 px view gives Maximum 500 and LargeChange 300,
			// so the value can reach 200.
			m_Scroll.Maximum = totalHeight;
			// Calculate LargeChange
			m_Scroll.LargeChange = nHeight;
			m_Scroll.UpdateScrollBar();
			// Show the scroll bar
			m_Scroll.Visible = true;
		}
		/// <summary>
		/// Loads expanders vertically from the top position and offsets them by ExpanderOffset
		/// </summary>
		protected internal virtual void LayoutExpanders()
		{
			// No padding during initialization
			if (m_Padding == null)
				return;

			// So we don't get infinite recursion.
			this.SuspendLayout();

			// Check reentrancy
			m_reentrancyCount++;

			// Get the controls collection
			ControlCollection controls = this.Controls;
			int nCount = controls.Count;
			NExpander expander;

			// Calculate inset
			Rectangle r = DisplayRectangle;

			// X coordinate and width never change.
			Point ptExpanderLocation = new Point(
				r.Left + m_Padding.Left,
				r.Top + m_Padding.Top
				);

			// Padding.Width is taken as left plus right inset; with the default 8 on each side a
			// 250 px display area gives 234 px expanders.
			int nExpanderWidth = r.Width - m_Padding.Width;

			// If there is a scroll bar, subtract its vertical value.
			if (m_Scroll.Visible)
				ptExpanderLocation.Y -= m_Scroll.Value;

			// Iterate controls
			for (int i=0; i < nCount; i++)
			{
				expander = controls[i] as NExpander;          
            
				// Expander?
				if (expander != null)
				{
					// Layout expander: Width never changes.
					expander.Bounds = new Rectangle(
						ptExpanderLocation.X, 
						ptExpanderLocation.Y, 
						nExpanderWidth, 
						expander.Height);

					// Get size v.
					Size size = expander.Size;

					// Add entire height
					ptExpanderLocation.Y += size.Height + m_nExpanderOffset;
				}                
			}

			// Reset layout.
			this.ResumeLayout(false);

			// Decremented after ResumeLayout(false), which does not itself lay out, so no nested
			// OnLayout runs in between.
			m_reentrancyCount--;
		}
		/// <summary>
		/// Positions the scroll bar at the right edge of the client area
		/// </summary>
		protected internal virtual void LayoutScrollBar()
		{
			// No scroll bar yet
			if (m_Scroll == null)
				return;

			// Get client rectangle
			Rectangle clientRect = base.ClientRectangle;

			// Define thickness
			int thickness = m_Scroll.Width;

			// Place at the right edge
			m_Scroll.Bounds = new Rectangle(
				clientRect.Width - thickness,
				0, 
				thickness, 
				clientRect.Height
				);
		}
		/// <summary>
		/// Causes child layout to occur and repaints
		/// </summary>
		protected virtual void OnScrollBarValueChanged(object sender, ScrollBarEventArgs e)
		{
			// reposition expanders
			LayoutExpanders();
            
			// repaint
			Refresh();

			// Notify of the change only when requested
			if (!m_bInChange)
				return;

			// Mark as changed
			IComponentChangeService changeService = this.GetService(typeof(IComponentChangeService)) as IComponentChangeService;

			if (changeService == null)
				return;

			changeService.OnComponentChanged(this, null, null, null);
		}
        #endregion
        #region Internal State
        /// <summary>
        /// The total height of the child expanders, taking into account the child expander explorer bar's padding
        /// </summary>
        internal int TotalExpandersHeight
		{
			get
			{
				// Get the controls collection
				ControlCollection controls = this.Controls;
				int nCount = controls.Count;
				
				// No controls?
				if (nCount == 0)
					return 0;

				// Sum up the heights
				NExpander expander;
				// Starts from the vertical padding, so a bar with only padding still needs that
				// much height.
				int height = m_Padding.Height;

				for (int i=0; i < nCount; i++)
				{
					expander = controls[i] as NExpander;
            
					// Accumulate
					if (expander != null)
					{
						int nHeight;
						// An expanding expander counts at its final size and a collapsing one at
						// its header bottom, so the scroll range reflects where the animation ends
						// rather than its current frame.
						if (expander.Expanding)
						{
							Size size = expander.m_ExpandedSize;
							nHeight = size.Height;
						}
						else if (expander.Collapsing)
						{
							nHeight = expander.ElementBounds.Bottom;
						}
						else
							nHeight = expander.Height;

						// Accumulate
						height += nHeight;

						// The offset is skipped after the last control, so n expanders add n-1
						// gaps.
						if (i < nCount - 1)
							height += m_nExpanderOffset;
					}
				}

				return height;
			}
		}
		/// <summary>
		/// Determines whether our children are animating
		/// </summary>
		internal bool ExpanderAnimationInProgress
		{
			get
			{
				// Get the controls collection
				ControlCollection controls = this.Controls;
				int nCount = controls.Count;

				// No controls?
				if (nCount == 0)
					return false;

				// Check each expander
				NExpander expander;

				for (int i=0; i < nCount; i++)
				{
					expander = controls[i] as NExpander;
            
					if (expander != null)
					{
						if (expander.Animating)
							return true;
					}
				}

				return false;
			}
		}
		#endregion
		#region Animate Helpers
		/// <summary>
		/// Called when animation was performed on one expanders. 
		/// Updates scroll and expander bounds according to animation progress.
		/// </summary>
		internal void OnExpanderAnimation(NExpander ex)
		{
			UpdateScrollBar();
			
			// Layout without cascading
			LayoutExpanders();

			// Ok, animate using pixel-size: fixed height
			if (!ex.CanAnimate())  
				return;

			Refresh();

			// Animate other expanders out of the way
			AnimateExpanderCompanions(ex);
		}
		/// <summary>
		/// Fits the expanded width of the specified expander to the display area.
		/// </summary>
		internal void AdjustExpandedWidth(NExpander ex)
		{
			// Uses the control's full height, not the display area, so it can differ from what
			// UpdateScrollBar decides.
			bool bScrollNeeded = IsScrollBarNeeded();
			Rectangle r = base.DisplayRectangle;

			// Make room for the scroll bar
			if (bScrollNeeded)
				r.Width -= (m_Scroll.Width + 1);

			Size size = ex.m_ExpandedSize;
			size.Width = r.Width;
			ex.m_ExpandedSize = size;
		}
		/// <summary>
		/// Determines whether the expanders are higher than the control.
		/// </summary>
		internal bool IsScrollBarNeeded()
		{
			int visHeight = this.Height;
			int totalHeight = TotalExpandersHeight;

			// Get the difference
			int diff = totalHeight - visHeight;

			return diff > 0;
		}
		/// <summary>
		/// Starts the animation of all expanders other than the specified one.
		/// </summary>
		internal void AnimateExpanderCompanions(NExpander exSelected)
		{
			ControlCollection controls = this.Controls;
			int nCount = controls.Count;
			NExpander exAnim;

			// Iterate controls
			for (int i=0; i < nCount; i++)
			{
				exAnim = controls[i] as NExpander;          
            
				// Expander?
				if (exAnim != null && exAnim != exSelected)
					exAnim.Invalidate(true);
			}
		}
		/// <summary>
		/// Notifies all expanders other than the specified one that the animation is done.
		/// </summary>
		internal void NotifyAnimationDone(NExpander exSelected)
		{
			ControlCollection controls = this.Controls;
			int nCount = controls.Count;
			NExpander exAnim;

			// Iterate controls
			for (int i=0; i < nCount; i++)
			{
				exAnim = controls[i] as NExpander;          

				// Expander?
				if (exAnim != null && exAnim != exSelected)
					exAnim.PerformLayout_Control();
			}			
		}
		#endregion
		#region Event Handlers
		/// <summary>
		/// Called when the palette changes and applyes it to the control
		/// </summary>
		/// <param name="Palette">Palette that fired the event.</param>
		/// <param name="e">PaletteChangeEventArgs that containes the event data.</param>
		private void OnPaletteChanged(NPalette Palette, PaletteChangeEventArgs e)
		{
			// Apply the new palette
			ApplyPalette(null);
		}
		/// <summary>
		/// Causes a Layout when Visible in changed.
		/// </summary>
		private void OnScrollBarVisibleChanged(object sender, EventArgs e)
		{
			// No need for layout if we're animating.
			if (this.ExpanderAnimationInProgress)
				return;

			// Layout expanders
			LayoutExpanders();
		}
		/// <summary>
		/// Called when padding has changed.
		/// </summary>
		private void OnPaddingChanged(object sender, NPropertyChangedEventArgs e) 
		{			
			// Padding changes made during BeginInit/EndInit wait for the layout EndInit performs.
			if (m_bInitializing)
				return;

			// Update the layout
			this.PerformLayout();        
		}
		/// <summary>
		/// Invalidate when any image component changes. 
		/// </summary>
		private void OnImageChange(object sender, PropertyChangedEventArgs e)
		{
			this.Invalidate(true);
		}
		#endregion
		#region Public Properties
		/// <summary>
		/// Gets or sets whether the control will display a vertical scrollbar when
		/// the display rectangle becomes smaller to show all expanders.
		/// </summary>
		[
		Description("Gets or sets a value whether the control will display a vertical scrollbar when the display rectangle becomes smaller to show all expanders."),
		DefaultValue(true)
		]
		public bool Scrollable
		{
			get{return m_bScrollable;}
			set
			{
				// No need to bother, if same value.
				if (m_bScrollable == value)
					return;
				
				m_bScrollable = value;

				// Refresh layout.
				UpdateScrollBar();
			}
		}
		/// <summary>
		/// Gets the NPadding attribute which controls the inner spacing between 
		/// control's bounds and child expanders.
		/// </summary>
		[
		Description("Gets the NPadding attribute which controls the inner spacing between control's bounds and child expanders."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public NPadding Padding
		{
			get{return m_Padding;}
		}
		/// <summary>
		/// Gets the segmented image used to render control's background.
		/// </summary>
		[
		Description("Gets the segmented image used to render control's background."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public NSegmentedImage Background
		{
			get {return m_Background;}
		}
		/// <summary>
		/// Gets or sets the vertical distance between each expander's bottom value and the next one top.
		/// </summary>
		[
		Description("Gets or sets the offset between each expander's bottom value and the next one top.")
		]
		public int ExpanderOffset
		{
			get{return m_nExpanderOffset;}
			set
			{
				// No need to bother
				if (m_nExpanderOffset == value)
					return;

				// Clamp
				value = Math.Max(0, value);
				m_nExpanderOffset = value;

				// Calls OnLayout directly with the stored args rather than PerformLayout,
				// bypassing suspended layout.
				OnLayout(m_LayoutEventArgs);
			}
		}
		/// <summary>
		/// Gets or sets the scroll position of the internal NVScrollBar object.
		/// </summary>
		[
		DefaultValue(0),
		Browsable(false),
		]
		public int ScrollPosition
		{
			get
			{                
				if (!m_bScrollable)
					return 0;

				// A hidden scroll bar reports position 0 even if it holds an older value.
				if (m_Scroll.Visible)
					return m_Scroll.Value;

				// No value if the scrollbar is not visible
				return 0;
			}
			set
			{
				// Set if we have a scroll bar
				if (!m_bScrollable)
					return;

				// The value is kept so EndInit can apply it after layout; during initialization
				// the scroll bar is not touched.
				m_nScrollPosition = value;

				if (!m_bInitializing)
					m_Scroll.Value = value;
			}
		}
		#endregion
		#region Shadow Properties
		/// <summary>
		/// Gets whether the Padding property has changed from default value
		/// </summary>
		/// <returns> Indicates whether to serialize the Padding property.</returns>
		protected virtual bool ShouldSerializePadding()
		{
			return m_Padding.All != 8;
		}
		/// <summary>
		/// Gets whether the Background property has changed from default value
		/// </summary>
		/// <returns> Indicates whether to serialize the Background property.</returns>
		protected virtual bool ShouldSerializeBackground()
		{
			return NUISystem.ShouldSerializeObject(m_Background);
		}
		/// <summary>
		/// Gets whether the ExpanderOffset property should be persisted.  
		/// </summary>
		/// <returns>
		/// true if the ExpanderOffset property should be persisted; otherwise, false.
		/// </returns>
		protected virtual bool ShouldSerializeExpanderOffset() 
		{
			return m_nExpanderOffset != 8;
		}
		#endregion
		#region Fields
		internal NPalette m_Palette;
		internal NPadding m_Padding;
		internal int m_nExpanderOffset;
		internal bool m_bScrollable;
		internal NSegmentedImage m_Background;
		[NonSerialized]
		internal bool m_bInChange;
		[NonSerialized]
		internal int m_nScrollPosition;
		internal NVScrollBar m_Scroll;
		internal bool m_bInitializing;
		internal int m_reentrancyCount;
		internal LayoutEventArgs m_LayoutEventArgs;
		#endregion
		#region Static Data Members
		/// <summary>
		/// Lower bound enforced by SetBoundsCore on both dimensions.
		/// </summary>
		private static Size MinSize = new Size(30, 30);

		#endregion
	}
	#endregion
}
