using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;


using Nevron.UI.WinForm.Docking;
using Nevron.UI.WinForm.Input;
using Nevron.UI;
using Nevron.Dom;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region NButton
	/// <summary>
	/// An alternative to the Windows Forms Button control.
	/// </summary>
	[LicenseProvider(typeof(DecoratorLicenseProvider))]
	[Designer(typeof(ControlDesignerBase))]
	[ToolboxBitmap(typeof(NButton), "Resources.ToolboxBitmaps.NButton.bmp")]
	public class NButton : Button , INRendererProvider,INPaletteProvider,INInteractiveControl,INImageListProvider,ICloneable,INUpdateable,
		INControlBorderProvider
	{
		#region Construction

		/// <summary>
		/// Constructor
		/// </summary>
		public NButton()
		{
			// The license check runs before the border, renderer or info objects are created.
			NUIManager.ValidateLicense(GetType(), EditionType.Enterprise);
			
			// create and update border
			controlBorder = new NControlBorder(this);

			// create and update renderer
			m_Renderer = CreateRendererCore();

			// style setup
			SetStyle(ControlStyles.ResizeRedraw, true);
			// With UserPaint and AllPaintingInWmPaint, OnPaint draws the whole button and
			// background erasing is skipped, while double buffering keeps the repaint from
			// flickering.
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.Opaque, false);
			// Without this style, assigning a transparent BackColor would be rejected.
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);

			// create info
			m_Info = CreateButtonInfo();

			// validate border
			controlBorder.Update();
		}

		#endregion
 
		#region Overrides

		/// <summary>
		/// Called by the Dispose method which frees all resources.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// important when freeing resources
			isDisposed = true;

			// The renderer is released only on an explicit Dispose; the finalizer path leaves
			// managed objects alone. isDisposed is already true at this point.
			if(disposing && m_Renderer != null) 
				m_Renderer.Dispose();            

			// Messages that arrive while the base class destroys the handle see isDisposed and go
			// straight to DefWndProc.
			base.Dispose(disposing);
		}
		/// <summary>
		/// Called when the default predicate changes.
		/// </summary>
		/// <param name="value">The new default value.</param>
		public override void NotifyDefault(bool value)
		{
            // m_Info keeps its own copy of the default flag, and it is updated before the base
            // class reacts to the change.
            m_Info.m_bIsDefault = value;

            base.NotifyDefault(value);
		}
		/// <summary>
		/// Called when the control is enabled or disabled.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnEnabledChanged(EventArgs e)
		{
			// must release the button state at this moment
			m_Info.SetState(InteractiveState.Default);
			// Disabling the control in the middle of a press would otherwise leave it looking
			// pressed or checked. The reset happens before the base call, so EnabledChanged
			// handlers already see the released state.
			m_Info.m_bIsChecked = false;

			// reset info flags
			m_Info.m_bIsCheckedArmed = false;

			base.OnEnabledChanged(e);
		}
		/// <summary>
		/// Determines whether the specified key is a regular input key.
		/// </summary>
		/// <param name="keyData">One of the Keys values.</param>
		/// <returns>true if the specified key is a regular input key, false if the specified key is a navigation key.</returns>
		protected override bool IsInputKey(Keys keyData)
		{
			// break if the Space has been pressed
			if(keyData == Keys.Space)
				return true;
			
			// Only Space is forced to be an input key. Every other key keeps Button's normal
			// navigation handling.
			return base.IsInputKey(keyData);
		}
		/// <summary>
		/// Fired after a key is pressed. 
		/// </summary>
		/// <param name="e">An event that contains the event data.</param>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			// if space pressed -> simulate click behavior
			if(e.KeyCode == Keys.Space)
			{
				// pressed state
				m_Info.SetState(InteractiveState.Pressed);

				// armed
				m_Info.m_bIsCheckedArmed = true;
			}

			// The base call still runs, so Button keeps its own space-key behaviour; the lines
			// above only change the look.
			base.OnKeyDown(e);
		}
		/// <summary>
		/// Fired after a key is released.
		/// </summary>
		/// <param name="e">An event that contains the event data.</param>
		protected override void OnKeyUp(KeyEventArgs e)
		{
			// no more armed
			if(e.KeyCode == Keys.Space)
			{
				// disarm
				m_Info.m_bIsCheckedArmed = false;

				// set valid state
				Point pt = PointToClient(MousePosition);
				// After Space is released, the look follows the pointer: Hovered when the cursor
				// is still inside the client area, otherwise Default.
				InteractiveState stateToSet = InteractiveState.Default;
				if(ClientRectangle.Contains(pt))
					stateToSet = InteractiveState.Hovered;
				m_Info.SetState(stateToSet);
			}

			base.OnKeyUp(e);
		}
		/// <summary>
		/// Called when the mouse goes up over the control.
		/// </summary>
		/// <param name="e">The related event data.</param>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			// The base call can raise Click, and a Click handler may dispose the control. That is
			// why isDisposed is checked only after it, and m_Info is left untouched once disposing
			// has started.
			base.OnMouseUp(e);

			// break if disposing
			if(isDisposed)
				return;

			m_Info.OnMouseUp(e);
		}
		/// <summary>
		/// Called when the mouse moves over the control.
		/// </summary>
		/// <param name="e">The related event data.</param>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			m_Info.OnMouseMove(e);
		}
		/// <summary>
		/// Called when the mouse goes down over the control.
		/// </summary>
		/// <param name="e">The related event data.</param>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			m_Info.OnMouseDown(e);
		}
		/// <summary>
		/// Called when the mouse enters the control.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			m_Info.OnMouseEnter();
		}		
		/// <summary>
		/// Called when the mouse leaves the control.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			m_Info.OnMouseLeave();
		}

		/// <summary>
		/// Called when the control gets focus.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);

			// OnPaint draws the focus rectangle only when focus cues are on, so without them a
			// focus change does not alter the look and no repaint is needed.
			if(m_Info.m_ShowFocusRect)
				Refresh();
		}
		/// <summary>
		/// Called when the control looses focus.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus(e);

			if(m_Info.m_ShowFocusRect)
				Refresh();
		}

		/// <summary>
		/// The event is triggered to paint the control.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			// get the graphics
			Graphics g = e.Graphics;

			// measure
			m_Info.Measure(g);
    
			// perform painting here
			if(!Enabled)
			{
				// A disabled button is drawn by this single renderer call; image, text, border and
				// focus are all skipped. Measure has already run above.
				m_Renderer.DrawButtonDisabled(e.Graphics, m_Info);
				return;
			}

			// draw background
			m_Renderer.DrawBackground(g, m_Info);

			// draw image (if any)
			m_Renderer.DrawImage(g, m_Info);

			// draw text 
			m_Renderer.DrawText(g, m_Info);

			// draw border
			m_Renderer.DrawBorder(g, m_Info);

			// break if no focus
			if(!m_Info.m_ShowFocusRect || !Focused)
				return;

			// draw focus rect
			m_Renderer.DrawFocusRect(g, m_Info, false);
		}
		/// <summary>
		/// Raises the Click event.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnClick(EventArgs e)
		{
			// set flag
			m_Info.m_bIsChecked = false;

			// The checked flag is cleared before the base call raises Click, so handlers never see
			// a checked button.
			base.OnClick (e);
		}
		/// <summary>
		/// Custom window procedure.
		/// </summary>
		/// <param name="m">The current message.</param>
		/// <remarks>Nonclient windows message are handled by the control border.</remarks>
		protected override void WndProc(ref Message m)
		{
            // Once Dispose has begun, messages bypass the border and OnLoad entirely.
            if (isDisposed)
            {
                base.DefWndProc(ref m);
                return;
            }
            switch (m.Msg)
			{
				// nonclient messages
				case 0x0083: // WM_NCCALCSIZE
					// The border reserves its width by shrinking the client area. The base window
					// procedure is not called for this message.
					controlBorder.AdjustNonClientArea(ref m);
					break;
				case NUser32.WM_NCPAINT:
					// The border paints the nonclient area itself; base sees the message only under
					// Mono, whose window keeps a nonclient expose pending (and queues no further
					// paint) until its own handling sees it.
					controlBorder.PaintWindowBorder(this, this.Palette, m);
					if(NUIManager.m_bMono)
						base.WndProc(ref m);
					break;
				case NUser32.WM_SHOWWINDOW:
					// show after load
					if(m.WParam.ToInt32() == 1 && !isLoaded)
					{
						// OnLoad runs only on the first WM_SHOWWINDOW whose WParam is 1, meaning
						// the window is being shown. isLoaded is set after OnLoad returns.
						OnLoad();
						isLoaded = true;
					}
					base.WndProc (ref m);
					break;
				default:
					// handle default
					base.WndProc (ref m);
					break;
			}
		}

		#endregion

		#region INPaletteProvider implementation
		/// <summary>
		/// Applies the specified palette.
		/// </summary>
		public virtual void ApplyPalette(NPalette palette)
		{
			// A null palette leaves the colors unchanged but still causes a repaint. Any other
			// palette is copied into the renderer's existing palette object, not shared.
			if(palette != null)
				m_Renderer.m_Palette.Copy(palette);

			// repaint
			Invalidate(true);
		}
		#endregion

		#region INRendererProvider implementation

		/// <summary>
		/// Getssets the NUIRenderer used by this NButton.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual NUIRenderer Renderer
		{
			get
			{
				return m_Renderer;
			}
			set
			{
				// The type test also rejects null, because a null reference is never an
				// NButtonRenderer.
				if(!(value is NButtonRenderer))
					throw new ArgumentException("You may assign only a valid NButtonRenderer to a NButton.");
				
				// copy old values to the new palette
				value.m_Palette.Copy(m_Renderer.m_Palette);
				// The colors and the inheritance style of the old renderer carry over, so swapping
				// the renderer does not change the palette.
				value.m_Palette.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;

				// assign renderer
				m_Renderer = value as NButtonRenderer;
				// The new renderer is pointed back at this button.
				m_Renderer.m_Parent = this;

				// repaint
				Refresh();
			}
		}
		#endregion

		#region INPaletteProvider implementation

		/// <summary>
		/// Gets or sets the NPalette used to render the control.
		/// </summary>
		[Description("Gets or sets the NPalette used to render the control.")]
		[Category("Nevron.PaletteProvider")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPalette Palette
		{
			get
			{
				return Renderer.m_Palette;
			}
			set
			{
				// The incoming palette is stored by reference, not copied. Its inheritance style
				// is overwritten with this control's current value.
				if(value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				// save inheritance style	
				value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;

				// set new palette
				m_Renderer.Palette = value;

				// refresh
				Refresh();
			}
		}
		/// <summary>
		/// Determines whether the Palette should be serialized.
		/// </summary>
		/// <returns>True if the palette should be serialized, false otherwise.</returns>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
			return m_Renderer.m_Palette.ShouldSerialize();
		}
		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a higher level Palette change.
		/// </summary>
		[Category("Nevron.PaletteProvider")]
		[DefaultValue(PaletteInheritance.All)]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				// The inheritance style lives on the palette object. The Palette setter carries it
				// over when the palette is replaced.
				return this.Palette.m_PaletteInheritance;
			}
			set
			{
				Palette.m_PaletteInheritance = value;
			}
		}		
		#endregion

		#region Implementation

		/// <summary>
		/// Virtual method which is called to create the renderer used by the control.
		/// </summary>
		protected virtual NButtonRenderer CreateRendererCore()
		{
			return new NButtonRenderer(this);
		}

		#endregion

		#region INInteractiveControl implementation

		/// <summary>
		/// Gets or sets the current button state.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public InteractiveState State
		{
			get
			{
				return m_Info.m_State;
			}
			set
			{
				// Assigning the current state again does nothing.
				if(m_Info.m_State == value)
					return;

				m_Info.SetState(value);
			}
		}

		#endregion

		#region INImageListProvider implementation

		/// <summary>
		/// Gets or sets the ImageList that contains the image to be displayed on the button.
		/// </summary>
		[Description("Gets or sets the ImageList that contains the image to be displayed on the button.")]
		[Category("Nevron.Button")]
		[DefaultValue(null)]
		public ImageList ImageList 
		{
			get
			{
				return base.ImageList;
			}
			set
			{
				base.ImageList = value;
			}
		}

		#endregion

		#region ICloneable Members

		/// <summary>
		/// Creates a deep copy of this object.
		/// </summary>
		/// <remarks>
		/// To update values of a cloned object, call its UpdateFrom method and pass this object as a parameter. Not all properties of this object
		/// should be copied to the new instance. E.g. if an object is recreated when it is handle recreated(e.g. an ImageList), don't copy it. 
		/// Object references other than cloneable should not be copied too. The state of this object is only its .Net properties and fields. 
		/// Do not copy external elements referencing this object. 
		/// Check design mode to determine whether the cloned value will be used in design mode or portable executable. Create new object 
		/// references other than cloneable objects. E.g. you should create a new ImageList instead of copying the old one by reference. 
		/// When this object's handle has been recreated, the cloned object and this should not be synchronized. Check whether the object is 
		/// being serialized by using e.g. NReflection.IsBeingSerialized(this).
		/// </remarks>
		/// <returns>A new instance of this object.</returns>
		public virtual object Clone()
		{
			// get type
			Type type = GetType();

			// create
			NButton cloned = Activator.CreateInstance(type) as NButton;

			// update
			cloned.UpdateFrom(this);

			// result
			return cloned;
		}

		/// <summary>
		/// Updates the state of this object to the state of the passed object.
		/// </summary>
		/// <param name="from">An object to update from.</param>
		/// <remarks>The type of <b>from</b> and this object must be equal.</remarks>
		/// <exception cref="System.ArgumentException">
		/// This exception is thrown when the <b>from</b> object is null or is an invalid type, e.g. its type doesn't match.
		/// </exception>
		public virtual void UpdateFrom(object from)
		{
			// argument check
			if(!(from is NButton))
				throw new ArgumentException("The object to update from should be a NButton!");
            
			// basic values
			Nevron.UI.NUISystem.CopyCloneableFields(from,this);

			// update control
			NButton btn = from as NButton;
			// Generic control values are copied first; the button-specific data below overrides
			// them.
			NControlHelper.CopyControlValues(btn, this);

			// update properties
			m_Info.Copy(btn.m_Info);
            // The source palette is copied, not shared; see ApplyPalette.
            ApplyPalette(btn.Palette);

			Image = btn.Image;
			ImageIndex = btn.ImageIndex;
			// The ImageList is assigned by reference, so both buttons use the same list.
			ImageList = btn.ImageList;
			TextAlign = btn.TextAlign;
			ImageAlign = btn.ImageAlign;
		}
		#endregion

		#region INControlBorderProvider implementation
		/// <summary>
		/// Gets the NControlBorder object that manages the border around the control.
		/// </summary>
		[Description("Gets the NControlBorder object that manages the border around the control.")]
		[Category("Nevron.Button")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NControlBorder Border
		{
			get
			{
				return controlBorder;
			}
		}
		/// <summary>
		/// Determines whether the Border should be serialized.
		/// </summary>
		/// <returns>True if the border should be serialized, false otherwise.</returns>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBorder()
		{
			return NUISystem.ShouldSerializeObject(controlBorder);
		}
		/// <summary>
		/// Updates the control's non-client area and raises the ComponentChanged event in the design mode.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateBorder()
		{
			bool bHandleCreated = IsHandleCreated;
			if(!bHandleCreated)
				return;

			// This raises WM_NCCALCSIZE, which WndProc routes to
			// controlBorder.AdjustNonClientArea. Without a handle there is nothing to recalculate.
			NUser32.SendNCCalcSize(Handle);

			if(!DesignMode)
				return;

			// In the designer, the change notification makes the form count as modified, so the
			// new Border values are serialized.
			IComponentChangeService changeService = GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			if(changeService != null)
				changeService.OnComponentChanged(this, null, null, null);
		}
		/// <summary>
		/// Gets the current border width of the control. Returns the Border.BorderWidth property, or 0 when there
		/// is no border.
		/// </summary>
		[Browsable(false)]
		public int BorderWidth
		{
			get
			{
				if (controlBorder == null)
					return 0;

				return controlBorder.BorderWidth;
			}
		}
		/// <summary>
		/// Determines whether the control border is hot.
		/// </summary>
		[Browsable(false)]
		public bool IsBorderHot
		{
			get
			{
				// The border stays hot while the control is focused, capturing the mouse or
				// disabled. Otherwise it is hot only while the cursor is inside the client area.
				if(Focused || Capture || !Enabled)
					return true;

				Point pt = PointToClient(MousePosition);
				return ClientRectangle.Contains(pt);
			}
		}
		/// <summary>
		/// Gets the default border style of the control.
		/// </summary>
		[Browsable(false)]
		public virtual BorderStyle3D DefaultBorderStyle
		{
			get
			{
				return BorderStyle3D.SolidBorder;
			}
		}
		/// <summary>
		/// Gets the default base border color of the control.
		/// </summary>
		[Browsable(false)]
		public Color DefaultBaseBorderColor
		{
			get
			{
				return m_Renderer.m_Palette.m_ColorTable.m_Control.Color;
			}
		}
		#endregion

		#region Overridables - Caller

		/// <summary>
		/// Override this method to provide special button info.
		/// </summary>
		/// <returns>Instance of NButtonBaseInfo</returns>
		/// <remarks>
		/// Instances of derivatives classes of NButtonBaseInfo should be returned.
		/// </remarks>
		protected virtual NButtonBaseInfo CreateButtonInfo()
		{
			return new NButtonDefaultInfo(this);
		}
		/// <summary>
		/// Called on control load.
		/// </summary>
		protected virtual void OnLoad()
		{
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// This property is not relevant for this class.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]		
		public new FlatStyle FlatStyle
		{
			// Assignments are ignored, so FlatStyle always keeps the base value.
			set
			{
				// no changes		
			}
			get
			{			
				return base.FlatStyle;
			}
		}
		/// <summary>
		/// Gets or sets the imagelist index value of the image displayed on the NButton. 
		/// </summary>
		[Description("Gets or sets the imagelist index value of the image displayed on the NButton.")]
		[Category("Nevron.Button")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(-1)]
		[Editor(typeof(ImageIndexEditor), typeof(UITypeEditor))]
		public new int ImageIndex
		{
			get
			{
				return base.ImageIndex;
			}
			set
			{
				base.ImageIndex = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether the button can receive focus.
		/// </summary>
		[Description("Gets or sets a value whether the button can receive focus.")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(true)]
		[Category("Nevron.Button")]
		public bool Selectable
		{
			get
			{
				return GetStyle(ControlStyles.Selectable);
			}
			set
			{
				SetStyle(ControlStyles.Selectable, value);
				UpdateStyles();
				// The Selectable style alone does not keep the button out of Tab order, so TabStop
				// is set to the same value.
				TabStop = value;
			}
		}
		/// <summary>
		/// Gets the common NButton properties.
		/// </summary>
		[Category("Nevron.Button")]
		[Description("Gets the common NButton properties.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NButtonBaseInfo ButtonProperties
		{
			get
			{
				return m_Info;
			}
		}
		/// <summary>
		/// Determines whether the ButtonProperties should be serialized.
		/// </summary>
		/// <returns>True if the button properties should be serialized, false otherwise.</returns>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeButtonProperties()
		{
			return m_Info.ShouldSerialize();
		}
		#endregion

		#region Hidden Base Properties
		/// <summary>
		/// Hidden in the property browser/serialized.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]		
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
		/// <summary>
		/// Hidden in the property browser/serialized.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBackColor()
		{
			// BackColor and ForeColor are never written by the designer.
			return false;
		}
		/// <summary>
		/// Hidden in the property browser/serialized.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]		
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
		/// <summary>
		/// Hidden in the property browser/serialized.
		/// </summary>
		[NObfuscatorVisible(false)]
        private bool ShouldSerializeForeColor()
		{
			return false;
		}
		#endregion

		#region Fields

		/// <summary>
		/// This is the current renderer
		/// </summary>
		protected internal NButtonRenderer m_Renderer;

		/// <summary>
		/// Manages border
		/// </summary>
		internal NControlBorder controlBorder;

		/// <summary>
		/// Is the control disposing
		/// </summary>
		internal bool isDisposed;

		/// <summary>
		/// Whether OnLoad has already been called
		/// </summary>
		internal bool isLoaded;

		/// <summary>
		/// collects all button's runtime data 
		/// (contains all properties of type bool, number and state)
		/// </summary>
		internal NButtonBaseInfo m_Info;
		#endregion
	}
	#endregion
}
