using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
#if LabelControlRelation_InEntryContainer // a second copy: the built one is in Enums.cs
	// Summary:
	//		Defines the relation between a Label and a Control.
	public enum LabelControlRelation
	{
		// Summary:
		//		Label before the control.
		LabelBeforeControl,

		// Summary:
		//		Control before label.
		ControlBeforeLabel,

		// Summary:
		//		Label above the control.
		LabelAboveControl,

		// Summary:
		//		Control above label.
		ControlAboveLabel
	}
#endif

	// Summary:
	//		Defines the generic features of a container control
	[ToolboxItem(false)]
	abstract public class NEntryContainer : NRichTextLabel
	{
		#region Class Methods

		#region Constructors
		public NEntryContainer()
		{
		}
		#endregion		
	
		#region Palette
		// Summary:
		//		Applies the specified palette to the control
		public override void ApplyPalette(NPalette palette)
		{
			// Let the base implementation apply the palette
			base.ApplyPalette (palette);

			// If the associated item has a palette and is a palette provider
			if(m_EntryControl is INPaletteProvider)
			{
				// Apply the palette to the item
				(m_EntryControl as INPaletteProvider).ApplyPalette(m_Palette);
			}
		}
		#endregion		
		
		#region Layout		
		// Summary:
		//		Gets control element bounds
		public override Rectangle ElementBounds
		{
			get
			{
				// Get the element bounds
				Rectangle bounds = base.ElementBounds;
				
				// If control is null
				if(m_EntryControl == null)
					// Return the element bounds
					return bounds;	

				//
				// Else calculate new bounds for control
				//

				// Get control preffered size
				Size prefferedSize = m_Item.PrefferedSize;
				
				// Create control size
				int controlWidth = m_LabelSize.Width > 0 ? m_LabelSize.Width : prefferedSize.Width;
				// A zero width or height in LabelSize means unset, so that axis falls back to the
				// item's preferred size.
				int controlHeight = m_LabelSize.Height > 0 ? m_LabelSize.Height : prefferedSize.Height;

				// Apply size restrictions
				controlWidth = Math.Min(bounds.Width, controlWidth);
				// Clamp to the element bounds so a large LabelSize or preferred size can never
				// push the rectangle outside them; for example a preferred width of 250 in a 200
				// wide area yields 200.
				controlHeight = Math.Min(bounds.Height, controlHeight);
				
				// Create control bounds
				Rectangle controlBounds = bounds;				
				// In right-to-left layout the horizontal relations mirror, so the "before" side
				// moves from the left edge to the right edge.
				bool rightToLeft = this.RightToLeft == RightToLeft.Yes;

				// Update  relations
				switch(m_LabelControlRelation)
				{
					// The label sits at the leading edge: left normally, right-aligned when
					// right-to-left.
					case LabelControlRelation.LabelBeforeControl:
						controlBounds.Width = controlWidth;
						if(rightToLeft)
							controlBounds.X = bounds.Right - controlWidth;
						break;

					// The mirror of the previous case: the label is pushed to the trailing edge,
					// which is the right unless right-to-left.
					case LabelControlRelation.ControlBeforeLabel:
						controlBounds.Width = controlWidth;
						if(!rightToLeft)
							controlBounds.X = bounds.Right - controlWidth;
						break;

					// Vertical relations ignore right-to-left; only the height is limited and the
					// label keeps the top edge.
					case LabelControlRelation.LabelAboveControl:
						controlBounds.Height = controlHeight;
						break;

					// The label is anchored to the bottom of the bounds, so Y is moved down by the
					// unused height.
					case LabelControlRelation.ControlAboveLabel:
						controlBounds.Height = controlHeight;
						controlBounds.Y = bounds.Bottom - controlHeight;
						break;
				}
				// Return the control bounds
				return controlBounds;
			}
		}
		// Summary:
		//		Gets the default size of the control
		protected override Size DefaultSize
		{
			get
			{
				// A default height of 34 leaves room for a single-line entry control plus the 2
				// pixel border and the corner offsets on both sides.
				return new Size(200, 34);
			}
		}
		// Summary:
		//		Performs control panel layout
		protected override void OnLayout(LayoutEventArgs levent)
		{
			// Call base
			base.OnLayout (levent);

			// If the control is layouting
			if(m_Layouting)
				// Return w/o any furter logic
				return;

			// Layout control 
			LayoutEntryControl();
		}
		// Summary:
		//		Fires when control's right to left property is changed
		protected override void OnRightToLeftChanged(EventArgs e)
		{
			// Call the base implementation
			base.OnRightToLeftChanged (e);

			// Perform layout
			PerformLayout();
		}
		#endregion

		#region Painting
		// Summary:
		//		Paints the background to the control.
		protected override void DoPaint(Graphics g)
		{		
			// Call the base implementation
			base.DoPaint (g);

			// If the child control is not present
			if(m_EntryControl == null)
				return;

			// Calculate the edit box bounds
			NRectangle controlBounds = new NRectangle(m_EntryControl.Bounds);
			
			// Create the offset
			int offset = (int)NMath.Round(m_EdgeInfo.m_Rounding / 2.0f);

			// Create the radius
			int radius = (int)m_EdgeInfo.m_Rounding;

			// Create the focus rectangle bounds
			NRectangle focusBounds = new NRectangle(controlBounds.X - offset, 
												   controlBounds.Y - offset - 1, 
												   controlBounds.Width + 2 * offset, 
												   controlBounds.Height + 2 * offset + 1);

			// Create the rounded path
			System.Drawing.Drawing2D.GraphicsPath path = NPathHelper.CreateRoundedPath(focusBounds.ToRectangleF(),
																					  ref radius,
																					  m_EdgeInfo.m_Edges);
			// The helper may return null, for example when the focus bounds are degenerate;
			// nothing is painted then.
			if(path == null)
				return;

			// Fill the path
			SolidBrush brush = new SolidBrush(m_Palette.m_ColorTable.EditFocusBackground.Color);
			// The focus background is painted after the base so it covers the label background
			// behind the entry control. The rectangle grows by half the corner radius on each side
			// and one extra pixel at the top: with radius 5 the offset is 3, so a 100x20 control
			// gives a 106x27 rectangle starting at (-3, -4).
			g.FillPath(brush, path);

			// Dispose the brush
			brush.Dispose();

			// Dispose the path
			path.Dispose();
		}
		#endregion

		#region Event Handling
		/// <summary>
		/// Focus given to the container is forwarded to the entry control so that keyboard input
		/// reaches the child.
		/// </summary>
		protected override void OnGotFocus(EventArgs e)
		{
			// Let the base implementation handle this
			base.OnGotFocus(e);

			// If the entry control is valid
			if(m_EntryControl != null)
				// Give it focus
				m_EntryControl.Focus();
		}
		/// <summary>
		/// TabStop is cleared while focus is inside, so Shift+Tab from the child does not land back
		/// on the container; OnLeave restores it.
		/// </summary>
		protected override void OnEnter(EventArgs e)
		{
			// Call the base implementation
			base.OnEnter (e);

			// Apply the pressed state
			ApplyInteractiveState(InteractiveState.Pressed);

			// Dont tab stop
			this.TabStop = false;
		}
		/// <summary>
		/// On leaving, the state returns to hovered rather than default when the pointer is still
		/// over the control, so the hover cue does not flicker off.
		/// </summary>
		protected override void OnLeave(EventArgs e)
		{
			// Call the base implementation
			base.OnLeave (e);

			// Get the client mouse position
			Point clientMouse = this.ClientMouse;

			// Test if mouse is still contained
			bool isContained = this.ClientRectangle.Contains(clientMouse);

			// Apply state
			ApplyInteractiveState(isContained ? InteractiveState.Hovered : InteractiveState.Default);
				
			// Tab stop again
			this.TabStop = true;
		}
		/// <summary>
		/// false marks the event as coming from the container itself; only then is a tooltip shown.
		/// </summary>
		protected override void OnMouseEnter(EventArgs e)
		{
			// Call the base implementation
			base.OnMouseEnter (e);

			// Let the entry manager handle the enter
			ProcessMouseEnter(false);
		}
		protected override void OnMouseLeave(EventArgs e)
		{
			// Call the base implementation
			base.OnMouseLeave (e);
	
			// Let the entry manager handle the leave
			ProcessMouseLeave(false);	
		}
		/// <summary>
		/// Clicking the caption moves focus into the entry control, but only when focus is not
		/// already inside, so a click does not steal focus back from a child.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			// Call the base implementation
			base.OnMouseDown (e);

			// If we already have focus do nothing
			if(this.ContainsFocus)
				return;

			// If the child control is valid
			if(m_EntryControl != null)
				// Give it focus
				m_EntryControl.Focus();
		}
		/// <summary>
		/// Overridden empty so the base timer logic has no effect on this container.
		/// </summary>
		protected override void ProcessTimerTick(NTimer timer)
		{
			// Do nothing
		}
		/// <summary>
		/// A change in the label element re-runs layout so the entry control is resized to the new
		/// label size.
		/// </summary>
		protected override void OnElementLayoutRequested()
		{
			// Perform layout
			PerformLayout();
		}
		#endregion

		#region Layout Helpers
		// Summary:
		//		Lays out the entry control
		protected virtual void LayoutEntryControl()
		{
			// If the entry control is not valid
			if(m_EntryControl == null)
				// Return without any further logic
				return;

			// Layout the element 
			LayoutElement();

			// Suspend the element
			m_Item.Suspend();

			// Mark as is layouting
			m_Layouting = true;

			// Apply the point to test based on the location
			m_EntryControl.Bounds = GetEntryControlBounds();

			// Mark as finished layouting
			m_Layouting = false;

			// Resume the element
			m_Item.Resume (false);

			// Layout the element 
			LayoutElement();
		}
		protected virtual Rectangle GetEntryControlBounds()
		{
			// Check the right to left flag
			bool rightToLeft = this.RightToLeft == RightToLeft.Yes;
			// Stays empty for any relation value outside the four handled cases.
			Rectangle controlBounds = Rectangle.Empty;

			// Update relation
			switch(m_LabelControlRelation)
			{
				case LabelControlRelation.LabelBeforeControl:
					controlBounds = GetHorizontalControlBounds(rightToLeft);
					break;
				// ControlBeforeLabel inverts the direction flag, so the control takes the side the
				// label would take under LabelBeforeControl.
				case LabelControlRelation.ControlBeforeLabel:
					controlBounds = GetHorizontalControlBounds(!rightToLeft);
					break;
				case LabelControlRelation.LabelAboveControl:
					controlBounds = GetVerticalControlBounds(true);
					break;
				case LabelControlRelation.ControlAboveLabel:
					controlBounds = GetVerticalControlBounds(false);
					break;
			}
			// Return the control bounds
			return controlBounds;
		}
		// Summary:
		//		Updates the interactive state of the control.
		protected virtual void UpdateInteractiveState()
		{
			// If disabled
			if(!m_Interactive)
			{
				// Remove the pressed state
				ApplyInteractiveState(InteractiveState.Default);
				// A non-interactive control never shows hover or pressed cues, whatever the
				// pointer position.
				return;
			}
			// Test if mouse is still contained
			bool isContained = this.ClientRectangle.Contains(this.ClientMouse);

			// Update the state
			ApplyInteractiveState(isContained ? InteractiveState.Hovered : InteractiveState.Default);
		}		
		// Summary:
		//		Applies the specified interactive state
		protected virtual void ApplyInteractiveState(InteractiveState state)
		{
			// If this is the same state
			if(m_State == state)
				// Return without any further logic
				return;

			//
			// Else update the state
			//

			// Remember the new state
			m_State = state;

			// Update colors
			InitDefaultColors();
			
			// Invalidate
			if(this.IsHandleCreated)
				this.Invalidate(true);
		}		
		// Summary:
		//		Fires when mouse enters the button.
		protected virtual void OnEntryControlMouseEnter(object sender, EventArgs e)
		{
			// Let the entry manager handle the enter
			ProcessMouseEnter(true);
		}
		// Summary:
		//		Fires when mouse leaves the button.
		protected virtual void OnEntryControlMouseLeave(object sender, EventArgs e)
		{
			// Let the entry manager handle the leave
			ProcessMouseLeave(true);
		}
		// Summary:
		//		Creates the entry control
		protected virtual System.Windows.Forms.Control CreateEntryControl()
		{
			// The base creates no entry control; derived classes override this to supply one, and
			// every member checks for null.
			return null;
		}
		// Summary:
		//		Tests if the label can be interactive
		protected virtual bool CanBeInteractive()
		{
			// If the form is null or inactive
			Form form = this.FindForm();
			// Hover cues are shown only on the active form, so an inactive window does not react
			// to the pointer passing over it.
			if(form == null || form != Form.ActiveForm)
				return false;

			// If we have inner control with focus
			if(this.ContainsFocus)
				return false;

			// Return whether can be interactive
			return m_Interactive;
		}
		#endregion

		#region Layout Internal
		internal Rectangle GetHorizontalControlBounds (bool leftToRight)
		{
			Nevron.GraphicsCore.NSize labelSize = new Nevron.GraphicsCore.NSize (m_Item.Size);
			Nevron.GraphicsCore.NRectangle displayRect = new Nevron.GraphicsCore.NRectangle (DisplayRectangle);
			int cornerOffset = (int)NMath.Round (m_EdgeInfo.m_Rounding / 2.0f);
			
			// The remaining width after the label, the spacing and a corner offset on each side.
			// For example a 200 wide display area, an 80 wide label, radius 5 (offset 3) and
			// spacing 6 give 200 - 80 - 6 - 6 = 108. Max clamps it at 0 when the label does not
			// fit.
			int width = Math.Max (0, displayRect.Width - (int)labelSize.Width - 2 * cornerOffset - m_LabelControlSpacing);
			int height = Math.Max (0, displayRect.Height - 2 * cornerOffset);
			 
			Nevron.GraphicsCore.NPoint point;
			// The leftToRight argument means "control on the left"; otherwise the control is
			// right-aligned, inset by the corner offset.
			if (leftToRight)
				point = new Nevron.GraphicsCore.NPoint (displayRect.X + cornerOffset, displayRect.Y + cornerOffset);
			else
				point = new Nevron.GraphicsCore.NPoint (displayRect.Right - width - cornerOffset, displayRect.Y + cornerOffset);

			return new Rectangle (point.X, point.Y, width, height);
		}
		internal Rectangle GetVerticalControlBounds (bool top)
		{
			Nevron.GraphicsCore.NSize labelSize = new Nevron.GraphicsCore.NSize (m_Item.Size);
			Nevron.GraphicsCore.NRectangle displayRect = new Nevron.GraphicsCore.NRectangle (DisplayRectangle);
			int cornerOffset = (int)NMath.Round (m_EdgeInfo.m_Rounding / 2.0f);

			int width = Math.Max (0, displayRect.Width - 2 * cornerOffset);
			// For a 34 high display area, a 13 high label, offset 3 and spacing 6, the height is
			// 34 - 6 - 13 - 6 = 9, clamped at 0.
			int height = Math.Max (0, displayRect.Height - 2 * cornerOffset - (int)labelSize.Height - m_LabelControlSpacing);

			Nevron.GraphicsCore.NPoint point;
			// With top set the label is on top, so the control is placed against the bottom edge;
			// otherwise it starts at the top.
			if (top)
				point = new Nevron.GraphicsCore.NPoint (displayRect.X + cornerOffset, displayRect.Bottom - cornerOffset - height);
			else
				point = new Nevron.GraphicsCore.NPoint (displayRect.X + cornerOffset, displayRect.Y + cornerOffset);

			return new Rectangle (point.X, point.Y, width, height);
		}
		internal void ProcessMouseEnter(bool fromEntryControl)
		{
			// If the event is not fired by mouse enter on the entry control
			if(!fromEntryControl)
				// Set the tool tip
				SetTooltip();

			// If not interactive, return without any further logic
			if(!CanBeInteractive())
				return;

			// Apply the hovered state
			ApplyInteractiveState(InteractiveState.Hovered);
		}
		/// <summary>
		/// The tooltip is always removed on leave, even when not interactive, so it never outlives
		/// the hover.
		/// </summary>
		internal void ProcessMouseLeave(bool fromEntryControl)
		{
			// If there is a tooltip
			if(m_Tooltip != null)
			{
				// Dispose the tooltip
				m_Tooltip.Dispose();

				// Reset the tooltip
				m_Tooltip = null;
			}

			// If not interactive, return without any further logic
			if(!CanBeInteractive())
				return;

			// Remove the hovered state
			ApplyInteractiveState(InteractiveState.Default);
		}
		/// <summary>
		/// Does nothing for null or empty text, and reuses an existing tooltip instead of stacking
		/// a second one.
		/// </summary>
		internal void SetTooltip()
		{
			// If the tooltip text is null or empty
			if(m_TooltipText == null || m_TooltipText.Length == 0)
				// Return without any further logic
				return;

			// If tooltip is alredy initialised
			if(m_Tooltip != null)
				// Return without furter logic
				return;
			
			// Create a new tooltip
			m_Tooltip = new NTooltip();

			// Set the text
			m_Tooltip.Content.Text = m_TooltipText;

			// Set the parent
			m_Tooltip.SetTooltip(this);
		}			
		#endregion	

		#endregion

		#region Class Methods		
		/// <summary>
		/// The entry control is created and parented here, once per instance; its mouse events
		/// forward to the container so hover stays consistent while the pointer is over the child.
		/// </summary>
		protected override void InitializeDefault()
		{
			// Call base
			base.InitializeDefault();

			// Zero the label size
			m_LabelSize = Size.Empty;
			
			// Create the control
			m_EntryControl = this.CreateEntryControl();

			// If we have a m_EntryControl ...
			if(m_EntryControl != null)
			{
				// Set the parent
				m_EntryControl.Parent = this;
				
				// Set events
				m_EntryControl.MouseEnter += new EventHandler(OnEntryControlMouseEnter);
				m_EntryControl.MouseLeave += new EventHandler(OnEntryControlMouseLeave);
			}

			// Allow interactivity
			m_Interactive = true;

			// Set relation
			m_LabelControlRelation = LabelControlRelation.LabelBeforeControl;

			// Allow tab stop
			this.TabStop = true;

			// Set none pressed as default
			m_State = InteractiveState.Default;
	
			// Set borders
			m_DisplayRectPadding.All = 2; 

			// Init corner radius
			m_EdgeInfo.m_Rounding = 5;

			// Init spacing
			m_LabelControlSpacing = 6;
		}
		/// <summary>
		/// Only the default state goes back to the base colors; hovered and pressed take colors
		/// from the palette, so m_Palette must be set before a state change.
		/// </summary>
		protected override void InitDefaultColors()
		{
			// Check the item state
			switch(m_State)
			{
				case InteractiveState.Default:
					// Call base
					base.InitDefaultColors();
					break;
				case InteractiveState.Hovered:
					// Set default values for all tiems
					this.ForeColor = m_Palette.m_ColorTable.BoxForegroundHover.Color;
					StrokeSettings.m_Color = m_Palette.m_ColorTable.BoxBorderHover.Color;
					FillSettings.m_Color = m_Palette.m_ColorTable.BoxBackgroundHover.Color;

					// Set CheckBoxSet Border Color to indicate entry container is focused.
					m_EdgeInfo.m_Color = m_Palette.m_ColorTable.EditHoverEdge.Color;

					// Set Button backcolors				
					StrokeSettings.m_Color = m_Palette.m_ColorTable.BoxBorderHover.Color;
					FillSettings.m_Color = m_Palette.m_ColorTable.BoxBackgroundHover.Color;
					break;
				case InteractiveState.Pressed:
					// Set default values for all tiems
					this.ForeColor = m_Palette.m_ColorTable.BoxForegroundHover.Color;
					StrokeSettings.m_Color = m_Palette.m_ColorTable.BoxBorderPressed.Color;
					FillSettings.m_Color = m_Palette.m_ColorTable.BoxBackgroundPressed.Color;

					// Set CheckBoxSet Border Color to indicate entry container is focused
					m_EdgeInfo.m_Color = m_Palette.m_ColorTable.EditHoverEdge.Color;

					// Set Button backcolors
					StrokeSettings.m_Color = m_Palette.m_ColorTable.BoxBorderPressed.Color;
					FillSettings.m_Color = m_Palette.m_ColorTable.BoxBackgroundPressed.Color;

					break;
			}
		}		
		#endregion		

		#region Properties
		
		#region Data

		#region State
		// Summary:
		//		Gets the item state
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public InteractiveState State
		{
			get
			{
				// Get the item state
				return m_State;
			}
		}
		#endregion

		#region Interactivity
		// Summary:
		//		Gets or sets whether the control will be interactive
		[DefaultValue(true)]
		[Description("Gets or sets a value indicating whether the control will be interactive - will display visual cues.")]
		public bool Interactive
		{
			set
			{
				// If this is the same interactive mode
				if(m_Interactive == value)
					// Return without any further logic
					return;

				// Remeber the new interactive mode
				m_Interactive = value;

				// Process enabled mode change
				UpdateInteractiveState();
			}
			get
			{
				// Return whether interactive
				return m_Interactive;
			}
		}
		#endregion

		#region LabelControlSpacing
		// Summary:
		//		Gets or sets the spacing between the label and control
		[DefaultValue(6)]
		[Description("Gets or sets the spacing between the label and the control.")]
		public int LabelControlSpacing
		{
			get
			{return m_LabelControlSpacing;}
			// Negative spacing is clamped to 0, and an unchanged value does not trigger a layout.
			set
			{
				// Normalize the value
				value = Math.Max(0, value);

				// If the value is not changing
				if(m_LabelControlSpacing == value)
					// Return without any furter logic
					return;

				// Remember the changed value
				m_LabelControlSpacing = value;

				// Perform layout
				PerformLayout();
			}
		}
		#endregion

		#region Controls
		// Summary:
		//		Gets the container control collection.
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Control.ControlCollection Controls
		{
			// Hides the base Controls from the designer and serializer while still returning the
			// same collection.
			get
			{return ((Control)this).Controls;}
		}
		#endregion

		#region LabelControlRelation
		// Summary:
		//		Gets or sets the way label and control should be displayed
		[DefaultValue(LabelControlRelation.LabelBeforeControl)]
		[Description("Gets or sets the relation between the label and control in this entry container.")]
		public LabelControlRelation LabelControlRelation
		{
			get
			{
				return m_LabelControlRelation;
			}
			set
			{
				// If this is the same
				if(m_LabelControlRelation == value)
					// Return w/o any further logic
					return;

				// Remember the new value
				m_LabelControlRelation = value;
		
				// Perform layout
				PerformLayout();
			}
		}
		#endregion

		#region TooltipText
		// Summary:
		//		Gets or sets the tooltip text
		[DefaultValue(null)]
		[Description("Gets or sets the tooltip text to be displayed when the mouse hovers the control.")]
		public string TooltipText
		{
			get
			{
				return m_TooltipText;
			}
			set
			{
				// Remember the tooltip
				m_TooltipText = value;
			}
		}
		#endregion		

		#region LabelSize
		// Summary:
		//		Gets or sets the label's size
		[Description("Gets or sets the label size. If empty the preferred one is used.")]
		public Size LabelSize
		{
			get
			{
				return m_LabelSize;
			}
			// Negative components are clamped to 0, which again means "use the preferred size" on
			// that axis.
			set
			{
				// Check the values
				value.Width = System.Math.Max(0, value.Width);
				value.Height = System.Math.Max(0, value.Height);

				// If the value is not changing
				if(m_LabelSize == value)
					// Return w/o any further logic
					return;

				// Remember the new value
				m_LabelSize = value;

				// Perform layout
				PerformLayout();
			}
		}
		// Summary:
		//		Determines if the label size value should be serialized
		private bool ShouldSerializeLabelSize()
		{
			// An empty size is the default, so it is not written to the designer code.
			return m_LabelSize != System.Drawing.Size.Empty;
		}
		#endregion

		#endregion

		#endregion

		#region Class Fields
		// Summary:
		//		Holds the interactive state
		internal InteractiveState m_State;
		// The rounded edge painted around the entry control while the container is hot.
		internal NStrokeInfo m_EdgeInfo = new NStrokeInfo();
		// Summary:
		//		Holds the entry control		
		internal System.Windows.Forms.Control m_EntryControl;
		// Summary:
		//		Defines whether this entry container will be interactive		
		internal bool m_Interactive;
		// Summary:
		//		Defines the relation between the label and the control		
		internal LabelControlRelation m_LabelControlRelation;
		// Summary:
		//		Gets or sets the spaccing bewteen the label and the control
		internal int m_LabelControlSpacing;
		// Summary:
		//		Holds the specified tooltip text
		internal string m_TooltipText;
		// Summary:
		//		Holds the specified label size
		internal Size m_LabelSize;

		// Summary:
		//		Holds whether the control is laying out
		[NonSerialized]
		internal bool m_Layouting;

		// Summary:
		//		Holds the currenlty displayed tooltip
		[NonSerialized]
		internal NTooltip m_Tooltip;
		#endregion

	}

}
