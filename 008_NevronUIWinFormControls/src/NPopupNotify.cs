using System;
using System.Reflection;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a popup notification. 
	/// </summary>
	[DefaultProperty("PredefinedStyle")]
	[DefaultEvent("Displayed")]
	[ToolboxBitmap(typeof(NPopupNotify), "Resources.ToolboxBitmaps.NPopupNotify.bmp")]
	[Designer(typeof(PopupNotifyDesigner))]
	public class NPopupNotify : Component
	{
		#region Events

		/// <summary>
		/// Adds and removes event handlers for Displayed event.
		/// </summary>
		[Description("Fired after the window is displayed.")]
		public event EventHandler Displayed
		{
			add
			{
				// Handlers are stored in Component.Events under the static key, and adding the
				// same delegate twice registers it twice.
				Events.AddHandler(EVENT_DISPLAYED, value);
			}
			remove
			{
				Events.RemoveHandler(EVENT_DISPLAYED, value);
			}
		}
		/// <summary>
		/// Adds and removes event handlers for Closed event.
		/// </summary>
		[Description("Fired after the window is closed.")]
		public event EventHandler Closed
		{
			add
			{
				Events.AddHandler(EVENT_CLOSED, value);
			}
			remove
			{
				Events.RemoveHandler(EVENT_CLOSED, value);
			}
		}
		/// <summary>
		/// Adds and removes event handlers for OptionsCommandClick event.
		/// </summary>
		[Description("Fires when a command, belonging to the \"OptionsCommands\" was clicked.")]
		public event CommandEventHandler OptionsCommandClick
		{
			add
			{
				Events.AddHandler(EVENT_OPTIONS_COMMAND_CLICK, value);
			}
			remove
			{
				Events.RemoveHandler(EVENT_OPTIONS_COMMAND_CLICK, value);
			}
		}
		/// <summary>
		/// Adds and removes event handlers for CaptionButtonClick event.
		/// </summary>
		[Description("Fires when a command button in the caption was clicked.")]
		public event NUIItemEventHandler CaptionButtonClick
		{
			add
			{
				Events.AddHandler(EVENT_CAPTION_BUTTON_CLICK, value);
			}
			remove
			{
				Events.RemoveHandler(EVENT_CAPTION_BUTTON_CLICK, value);
			}
		}
		#endregion

		#region Constructors

		/// <summary>
		/// Initializes a new instance of the NPopupNotify class.
		/// </summary>
		public NPopupNotify() 
		{
			// InitializeDefault is virtual and runs here, so an override executes before the
			// derived class's own constructor body. Fields that the derived constructor sets are
			// not yet assigned at that point.
			InitializeDefault();
		}

		/// <summary>
		/// Each key is a unique object instance used only for its identity in Component.Events.
		/// Add, remove and raise must use the same static key, so these must be created once and
		/// never reassigned.
		/// </summary>
		static NPopupNotify()
		{
			EVENT_DISPLAYED = new object();
			EVENT_CLOSED = new object();
			EVENT_OPTIONS_COMMAND_CLICK = new object();
			EVENT_CAPTION_BUTTON_CLICK = new object();
		}

		#endregion

		#region Methods
		
		/// <summary>
		/// Displays the popup. (shortcut to NPopupNotifyWindow().ShowPopup())
		/// </summary>
		public virtual void Show()
		{
			// Shows the popup using the window's current settings.
			Window.ShowPopup();
		}

		#endregion

		#region Protected Methods

		/// <summary>
		/// Initializes the default state for this object
		/// </summary>
		protected virtual void InitializeDefault()
		{
			// The style is set before the window exists. InitializeDefault does not call
			// ApplyRenderer, so no layout is created here.
			StyleKind = PredefinedPopupStyle.None;

			Window = new NPopupNotifyWindow();

			// The window keeps a back-reference to this component. Dispose clears it before
			// disposing the window, so the window no longer points at a disposed component.
			Window.m_Container = this;

		}
		/// <summary>
		/// Fires the Displayed event.
		/// </summary>
		/// <param name="e"></param>
		protected internal virtual void OnDisplayed(EventArgs e)
		{
			// The `as` cast yields null when no handler is registered, and the event is then
			// skipped. Handlers run synchronously on the calling thread with this component as
			// sender.
			EventHandler handler = Events[EVENT_DISPLAYED] as EventHandler;
			if (handler != null)
			{
				handler(this, e);
			}
		}
		/// <summary>
		/// Fires the Closed event.
		/// </summary>
		/// <param name="e"></param>
		protected internal virtual void OnClosed(EventArgs e)
		{
			EventHandler handler = Events[EVENT_CLOSED] as EventHandler;
			if (handler != null)
			{
				handler(this, e);
			}
		}
		/// <summary>
		/// Fires the OptionsCommandClick event.
		/// </summary>
		/// <param name="e"></param>
		protected internal virtual void OnOptionsMenuCommandClick(CommandEventArgs e)
		{	
			CommandEventHandler	handler = Events[EVENT_OPTIONS_COMMAND_CLICK] as CommandEventHandler;
			if (handler != null)
			{
				handler(this, e);
			}
		}
		/// <summary>
		/// Fires the CaptionButtonClick event.
		/// </summary>
		/// <param name="e"></param>
		protected internal virtual void OnCaptionButtonItemClick(NUIItemEventArgs e)
		{	
			NUIItemEventHandler	handler = Events[EVENT_CAPTION_BUTTON_CLICK] as NUIItemEventHandler;
			if (handler != null)
			{
				handler(this, e);
			}
		}
		#endregion

		#region Disposable Implementation

		protected override void Dispose( bool disposing )
		{
			if(disposing && Window != null)
			{
				// Detach the back-reference first, then dispose the window. Keep this order.
				Window.m_Container = null;
				Window.Dispose();
			}
			base.Dispose(disposing);
		}


		#endregion

		#region Internal Methods

		/// <summary>
		/// Called by ApplyRenderer. Each call returns a new layout bound to the current Window.
		/// </summary>
		internal PopupLayout CreateRenderer()
		{  		
			PopupLayout wndImp = null;

			// Maps each style to its layout class. Any value outside these four cases leaves
			// wndImp null, and null is returned.
			switch (StyleKind)
			{
				case PredefinedPopupStyle.None:
					wndImp = new PopupLayout(Window);
					break;
				case PredefinedPopupStyle.Office2003:
					wndImp = new PopupNotifyLayout(Window);
					break;
				case PredefinedPopupStyle.Messenger:
					wndImp = new MessengerPopupRenderer(Window);
					break;
				case PredefinedPopupStyle.Shaped:
					wndImp = new ShapedPopupRenderer(Window);
					break;
			}

			return wndImp;
		}

		internal void ApplyRenderer()
		{
			// The new layout is attached to the window first and initialized second. Every style
			// change goes through here, so the previous layout's state is replaced, not merged.
			PopupLayout	newImp = this.CreateRenderer();
			
			//  replace the popups implementation
			Window.LayoutHelper = newImp;
			
			//  init the default state for the impl
			newImp.InitializeDefault();
		}

		#endregion

		#region Property Persistence

		/// <summary>
		/// Each ShouldSerialize method returns true only when the property differs from its
		/// default, so the designer writes only changed values. The literals here must match the
		/// defaults the window starts with, or designer output will contain redundant or missing
		/// assignments.
		/// </summary>
		protected virtual bool ShouldSerializeOpacity()
		{ 
			return !(this.Opacity == 255); 
		}
		protected virtual bool ShouldSerializeVisibleSpan()
		{ 
			return !(this.VisibleSpan == 5000); 
		}
		protected virtual bool ShouldSerializeTopMost()
		{
			return !(this.TopMost);
		}
		protected virtual bool ShouldSerializeAutoHide()
		{
			return !(this.AutoHide);
		}
		protected virtual bool ShouldSerializeMoveable()
		{
			return !(this.Moveable);
		}
		protected virtual bool ShouldSerializeCloseButton()
		{
			return !(this.CloseButton);
		}
		/// <summary>
		/// OptionsButton defaults to false, so it is written only when true. The other flags
		/// default to true and are written only when false.
		/// </summary>
		protected virtual bool ShouldSerializeOptionsButton()
		{
			return (this.OptionsButton);
		}
		protected virtual bool ShouldSerializePreserveLastBounds()
		{
			return !(this.PreserveLastBounds);
		}
		protected virtual bool ShouldSerializeFullOpacityOnMouseOver()
		{
			return !(this.FullOpacityOnMouseOver);
		}
		protected virtual bool ShouldSerializeVisibleOnMouseOver()
		{
			return !(this.VisibleOnMouseOver);
		}
		protected virtual bool ShouldSerializeAnimation()
		{
			return !(this.Animation == PopupAnimation.Fade); 
		} 
		protected virtual bool ShouldSerializeFillInfo()
		{
			return NUISystem.ShouldSerializeObject(this.Window.FillSettings);
		}
		protected virtual bool ShouldSerializeCaptionFillInfo()
		{
			return NUISystem.ShouldSerializeObject(this.Window.CaptionFill);
		}
		protected virtual bool ShouldSerializeStrokeInfo()
		{
			return NUISystem.ShouldSerializeObject(this.Window.StrokeSettings);
		}
		protected virtual bool ShouldSerializePalette()
		{
			return NUISystem.ShouldSerializeObject(this.Window.Palette);
		}
		protected virtual bool ShouldSerializeOptionsCommands()
		{
			return NUISystem.ShouldSerializeObject(this.Window.OptionsCommands);
		}
		/// <summary>
		/// Defaults are 20 for both AnimationInterval and AnimationSteps.
		/// </summary>
		protected virtual bool ShouldSerializeAnimationInterval()
		{ 
			return !(this.Window.AnimationInterval == 20); 
		}
		protected virtual bool ShouldSerializeAnimationSteps()
		{ 
			return !(this.Window.AnimationSteps == 20); 
		}
		protected virtual bool ShouldSerializeCaption()
		{
			return NUISystem.ShouldSerializeObject(this.Caption);
		}
		protected virtual bool ShouldSerializeContent()
		{
			return NUISystem.ShouldSerializeObject(this.Content);
		}
		protected virtual bool ShouldSerializeCloseButtonImageSet()
		{
			return NUISystem.ShouldSerializeObject(this.Window.FirstButtonImages);
		}
		protected virtual bool ShouldSerializeOptionsButtonImageSet()
		{
			return NUISystem.ShouldSerializeObject(this.Window.SecondButtonImages);
		}
		/// <summary>
		/// Compared against Control.DefaultFont, the font the window is expected to start with.
		/// </summary>
		protected virtual bool ShouldSerializeFont()
		{ 
			return this.Font != Control.DefaultFont; 
		}
		protected virtual bool ShouldSerializePredefinedStyle()
		{ 
			// None is the default style set in InitializeDefault.
			return StyleKind != PredefinedPopupStyle.None; 
		} 
		protected virtual bool ShouldSerializeShape()
		{ 
			// A Shape is written only when a bitmap is set. A null bitmap is the default.
			return (this.Window.BackgroundBitmap != null);
		}
		protected virtual bool ShouldSerializeCaptionBounds()
		{ 
			return this.CaptionBounds != Rectangle.Empty; 
		}
		protected virtual bool ShouldSerializeContentBounds()
		{ 
			return this.ContentBounds != Rectangle.Empty; 
		}
		protected virtual bool ShouldSerializeMoveableBounds()
		{ 
			return this.MoveableBounds != Rectangle.Empty; 
		}
		protected virtual bool ShouldSerializePreferredBounds()
		{ 
			// PreferredBounds is backed by CustomLocation, so that is the value checked here.
			return Window.CustomLocation != Rectangle.Empty; 
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the opacity of the popup. 0 is completely transparent and 255 is completely opaque.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the opacity of the popup. 0 is completely transparent and 255 is completely opaque.")]
		public int Opacity
		{
			get
			{
				return Window.TargetOpacity;
			}
			set
			{
				// Clamps to 0..255. For example, 300 becomes 255 and -5 becomes 0. An unchanged
				// value returns without assigning.
				value = Math.Max(0, value);
				value = Math.Min(255, value);
				if (Window.TargetOpacity == value)
					return;

				Window.TargetOpacity = value;
			}
		}

		/// <summary>
		/// Gets or sets the time span (in milliseconds) during which the popup is visible.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets the time span (in milliseconds) during which the popup is visible.")]
		public int VisibleSpan
		{
			get
			{
				return Window.DisplayDuration;
			}
			set
			{
				// Has a lower bound of 1 ms and no upper bound. For example, 0 or -100 becomes 1.
				value = Math.Max(1, value);
				Window.DisplayDuration = value;
			}
		}
	
		/// <summary>
		/// Gets or sets a value whether the Popup will be above any other windows (TopMost)
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will be above any other windows (TopMost)")]
		public bool TopMost
		{
			get
			{
				// Boolean options are stored as flags on the window. Each property maps to exactly
				// one flag.
				return Window.GetFlag(NPopupNotifyWindow.IsTopmost);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.IsTopmost, value);
			}
		}

		/// <summary>
		/// Gets or sets a value whether the Popup will automatically be hidden after the visible span expires.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will automatically be hidden after the visible span expires.")]
		public bool AutoHide
		{
			get
			{
				return Window.GetFlag(NPopupNotifyWindow.AutoHideEnabled);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.AutoHideEnabled, value);
			}
		}

		/// <summary>
		/// Gets or sets a value whether the Popup will be moveable (the user can drag it when click on the caption).
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will be moveable (the user can drag it when click on the caption).")]
		public bool Moveable
		{
			get
			{
				return Window.GetFlag(NPopupNotifyWindow.IsDraggable);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.IsDraggable, value);
			}
		}

		/// <summary>
		/// Gets or sets a value whether the Popup will display a "Close" button.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will display a \"Close\" button.")]
		public bool CloseButton
		{
			get
			{
				return Window.GetFlag(NPopupNotifyWindow.ShowFirstButton);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.ShowFirstButton, value);
			}
		}

		/// <summary>
		/// Gets or sets a value whether the Popup will display an "Options" button.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will display an \"Options\" button.")]
		public bool OptionsButton
		{
			get
			{
				return Window.GetFlag(NPopupNotifyWindow.ShowSecondButton);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.ShowSecondButton, value);
			}
		}

		/// <summary>
		/// Gets or sets a value whether the Popup will preserve the last applied bounds.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will preserve the last applied bounds.")]
		public bool PreserveLastBounds
		{
			get
			{
				return Window.GetFlag(NPopupNotifyWindow.UsesSavedBounds);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.UsesSavedBounds, value);
			}
		}

		/// <summary>
		/// Gets or sets a value whether the Popup will have a complete (255) opacity when the mouse hovers it.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will have a complete (255) opacity when the mouse hovers it.")]
		public bool FullOpacityOnMouseOver
		{
			get
			{
				return Window.GetFlag(NPopupNotifyWindow.FadesOnHover);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.FadesOnHover, value);
			}
		}

		/// <summary>
		/// Gets or sets a value whether the Popup will remain visible while the mouse hovers it.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets a value whether the Popup will remain visible while the mouse hovers it.")]
		public bool VisibleOnMouseOver
		{
			get
			{
				return Window.GetFlag(NPopupNotifyWindow.WaitsForMouseExit);
			}
			set
			{
				Window.SetFlag(NPopupNotifyWindow.WaitsForMouseExit, value);
			}
		}	

		/// <summary>
		/// Gets or sets the animation flags to be used when animating the popup.
		/// </summary>
		[Category("Animation")]
		[Description("Gets or sets the animation flags to be used when animating the popup.")]
		public PopupAnimation Animation
		{
			get
			{
				return Window.AnimationStyle;
			}
			set
			{
				Window.AnimationStyle = value;
			}
		}		

		/// <summary>
		/// Gets the NFillInfo object which controls the filling of the popup.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets the NFillInfo object which controls the filling of the popup.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NFillInfo FillInfo
		{
			get
			{
				return Window.FillSettings;
			}
		}

		/// <summary>
		/// Gets the NFillInfo object which controls the filling of the caption.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets the NFillInfo object which controls the filling of the caption.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NFillInfo CaptionFillInfo
		{
			get
			{
				return Window.CaptionFill;
			}
		}

		/// <summary>
		/// Gets the NStrokeInfo object which controls the border of the popup.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets the NStrokeInfo object which controls the border of the popup.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NStrokeInfo StrokeInfo
		{
			get
			{
				return Window.StrokeSettings;
			}
		}

		/// <summary>
		/// Gets the NPalette object used to render the popup.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets the NPalette object used to render the popup.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPalette Palette
		{
			get
			{
				return Window.m_Palette;
			}
		}

		/// <summary>
		/// Gets the collection of options commands.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets the collection of options commands.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NCommandCollection OptionsCommands
		{
			get
			{
				return Window.OptionsCommands;
			}
		}

		/// <summary>
		/// Gets or sets the interval for the animation process.
		/// </summary>
		[Category("Animation")]
		[Description("Gets or sets the interval for the animation process.")]
		public int AnimationInterval
		{
			get
			{
				return Window.AnimationInterval;
			}
			set
			{
				// Clamps to 1..1000. For example, 0 becomes 1 and 5000 becomes 1000.
				value = Math.Max(1, value);
				value = Math.Min(1000, value);
				
				Window.AnimationInterval = value;
			}
		}

		
		/// <summary>
		/// Gets or sets the steps for the animation process.
		/// </summary>
		[Category("Animation")]
		[Description("Gets or sets the steps for the animation process.")]
		public int AnimationSteps
		{
			get
			{
				return Window.AnimationSteps;
			}
			set
			{
				// Clamps to 1..100. For example, 0 becomes 1 and 250 becomes 100.
				value = Math.Max(1, value);
				value = Math.Min(100, value);

				Window.AnimationSteps = value;
			}
		}

		/// <summary>
		/// Gets or sets the predefined popup style. Note that changing this will
		/// substitute the current window instance.
		/// </summary>
		[Category("Appearance")]
		[RefreshProperties(System.ComponentModel.RefreshProperties.All)]
		[Description("Gets or sets the predefined popup style. Note that changing this will substitute the current window instance.")]
		public PredefinedPopupStyle PredefinedStyle
		{
			get
			{
				return StyleKind;
			}
			set
			{
				// Setting the current style again returns here, so the layout is not rebuilt and
				// SavedBounds is kept.
				if (StyleKind == value)
					return;

				StyleKind = value;

				// Bounds saved under the previous style are dropped before the new layout is
				// applied. Keep this ahead of ApplyRenderer.
				Window.SavedBounds = Rectangle.Empty;

				ApplyRenderer();
			}
		}	

		/// <summary>
		/// Gets or sets the image which determines the shape of the popup. Valid
		/// when the predefined popup style is PredefinedPopupStyle.Shaped. You must also
		/// specify the color which should be treated as transparent. 
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the image which determines the shape of the popup. Valid when the predefined popup style is PredefinedPopupStyle.Shaped. You must also specify the color which should be treated as transparent.")]
		public Bitmap Shape
		{
			get
			{
				return Window.BackgroundBitmap;
			}
			set
			{
				// Clears SavedBounds even when the same bitmap is assigned again, because this
				// setter has no equality check.
				Window.SavedBounds = Rectangle.Empty;
				Window.BackgroundBitmap = value;
			}
		}

		/// <summary>
		/// Gets or sets the color from the Shape image that should be treated as transparent.
		/// Valid when the predefined popup style is PredefinedPopupStyle.Shaped
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the color from the Shape image that should be treated as transparent. Valid when the predefined popup style is PredefinedPopupStyle.Shaped")]
		public Color ShapeTransparentColor
		{
			get
			{
				return Window.BorderColor;
			}
			set
			{
				// Like Shape, any assignment, including the same color, discards SavedBounds.
				Window.SavedBounds = Rectangle.Empty;
				Window.BorderColor = value;
			}
		}

		/// <summary>
		/// Gets or sets the bounds of the component's Content item. Valid
		/// when the predefined popup style is PredefinedPopupStyle.Shaped
		/// </summary>		
		[Category("Behaviour")]
		[Description("Gets or sets the bounds of the component's Content item. Valid when the predefined popup style is PredefinedPopupStyle.Shaped")]
		public Rectangle ContentBounds
		{
			get
			{
				return Window.m_ContentBounds;
			}
			set
			{
				// Unlike Shape, ShapeTransparentColor and PreferredBounds, the three bounds
				// setters leave SavedBounds as it is.
				Window.m_ContentBounds = value;
			}
		}

		/// <summary>
		/// Gets or sets the bounds of the component's Caption item. Valid
		/// when the predefined popup style is PredefinedPopupStyle.Shaped
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets the bounds of the component's Content item. Valid when the predefined popup style is PredefinedPopupStyle.Shaped")]
		public Rectangle CaptionBounds
		{
			get
			{
				return Window.CachedBounds;
			}
			set
			{
				Window.CachedBounds = value;
			}
		}
     
        /// <summary>
        /// Gets or sets the bounds which are treated as Moveable - the 
        /// user may drag the window if click within them. Valid
        /// when the predefined popup style is PredefinedPopupStyle.Shaped.
        /// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets the bounds which are treated as Moveable - the user may drag the window if click within them. Valid when the predefined popup style is PredefinedPopupStyle.Shaped.")]
		public Rectangle MoveableBounds
		{
			get
			{
				return Window.StoredBounds;
			}
			set
			{
				Window.StoredBounds = value;
			}
		}

		/// <summary>
		/// Gets the image set to be used by the Close button. Valid
		/// when the predefined popup style is PredefinedPopupStyle.Shaped.
		/// </summary>
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the image set to be used by the Close button. Valid when the predefined popup style is PredefinedPopupStyle.Shaped.")]
		public NUIItemImageSet CloseButtonImageSet
		{
			get
			{
				return Window.FirstButtonImages;
			}
		}

		/// <summary>
		/// Gets the image set to be used by the Options button.
		/// </summary>
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the image set to be used by the Close button.")]
		public NUIItemImageSet OptionsButtonImageSet
		{
			get
			{
				return Window.SecondButtonImages;
			}
		}

		/// <summary>
		/// Gets or sets the preferred bounds where the popup should appear.
		/// Leave the Location empty to calculate the default location depending
		/// on the Windows taskbar.
		/// </summary>
		[Category("Behaviour")]
		[Description("Gets or sets the preferred bounds where the popup should appear. Leave the Location empty to calculate the default location depending on the Windows taskbar.")]
		public Rectangle PreferredBounds
		{
			get
			{
				return Window.CustomLocation;
			}
			set
			{
				// A new preferred location discards SavedBounds. Rectangle.Empty means the
				// location is calculated from the taskbar.
				Window.SavedBounds = Rectangle.Empty;
				Window.CustomLocation = value;
			}
		}

		/// <summary>
		/// Gets the NUIItem instance which represents the content of the popup.
		/// </summary>
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[Description("Gets the NUIItem instance which represents the content of the popup.")]
		public NUIItem Content
		{
			get
			{
				// Reads through the window's current element, so it returns whatever the window
				// holds at the time of the call.
				return Window.m_Element.m_Content;
			}
		}

		/// <summary>
		/// Gets the NCaptionElement which represents the caption part of the popup.
		/// </summary>
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[Description("Gets the NCaptionElement which represents the caption part of the popup.")]
		public NCaptionElement Caption
		{
			get
			{
				return Window.m_Element.CaptionBar;
			}
		}
		
		/// <summary>
		/// Gets or sets the Font for the popup window.
		/// </summary>
		[Category("Appearance")]
		[Description("Gets or sets the Font for the popup window.")]
		public Font Font
		{
			get
			{
				return Window.Font;
			}
			set
			{
				Window.Font = value;
			}
		}

		#endregion

		#region Data

		/// <summary>
		/// Holds the current style. Written directly only by InitializeDefault and the
		/// PredefinedStyle setter.
		/// </summary>
		internal PredefinedPopupStyle		StyleKind;
		/// <summary>
		/// The window is a runtime object and is excluded from serialization. Its settings persist
		/// through this component's properties.
		/// </summary>
		[NonSerialized()]
		internal NPopupNotifyWindow			Window;
		private  static object				EVENT_DISPLAYED;
		private  static object				EVENT_CLOSED;
		private  static object				EVENT_OPTIONS_COMMAND_CLICK;
		private  static object				EVENT_CAPTION_BUTTON_CLICK;

		#endregion
	}

	internal class NBandTypeConverter : TypeConverter
	{
		/// <summary>
		/// Reports InstanceDescriptor support so the designer can emit construction code for NBand.
		/// </summary>
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if (destType == typeof(InstanceDescriptor))
				return true;
			return base.CanConvertTo (context, destType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, 
			System.Globalization.CultureInfo culture, object value, Type destType)
		{
			if (destType == typeof(InstanceDescriptor))
			{
				// Uses the parameterless constructor with no arguments. isComplete is false, so
				// the designer still serializes NBand's properties after construction.
				ConstructorInfo ci = typeof(NBand).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(ci, null, false);
			}
			return base.ConvertTo (context, culture, value, destType);
		}
	}
}
