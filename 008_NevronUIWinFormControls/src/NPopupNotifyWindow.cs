using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.ComponentModel;
using System.Collections.Specialized;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Nevron;
using Nevron.UI;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// This class is used to display popup notification windows in Windows systems. 
	/// 
	/// The NPopupNotify class encapsulates such a popup window. Using the NPopupNotify class is preferable to using 
	/// the window itself as it offers more feature for customization.
	/// </summary>
	[ToolboxItem(false)]
	public class NPopupNotifyWindow : NDecorator
	{
		#region Init
		/// <summary>
		/// Initialize a new instance of the popup window.
		/// </summary>
		public NPopupNotifyWindow()
		{
			NUIManager.ValidateLicense(GetType(),EditionType.Full);
			m_Container = null;

		}
		#endregion

		#region Fields		
		internal int TargetOpacity;
		internal int DisplayDuration;
		internal int GapSize;
		internal PopupAnimation AnimationStyle;
		internal NFillInfo CaptionFill;
		internal NCommandCollection OptionsCommands;
		internal int AnimationInterval;
		internal int AnimationSteps;
		internal Rectangle StoredBounds;
		internal Rectangle m_ContentBounds;
		internal Rectangle CachedBounds;
		internal Bitmap BackgroundBitmap;
		internal Color BorderColor;
		internal Rectangle CustomLocation;
		internal NUIItemImageSet FirstButtonImages;
		internal NUIItemImageSet SecondButtonImages;

		[NonSerialized]
		internal NShell32.APPBARDATA TaskBarData;
		[NonSerialized]
		internal Rectangle AnimationStartBounds;
		[NonSerialized]
		internal Rectangle AnimatedBounds;
		[NonSerialized]
		internal Rectangle TargetBounds;
		[NonSerialized]
		internal Rectangle SavedBounds;
		[NonSerialized]
		internal int CurrentOpacity;
		[NonSerialized]
		internal int LayeredOpacity;
		[NonSerialized]
		internal Image ClientSnapshot;
		[NonSerialized]
		internal PopupLayout LayoutHelper;
		[NonSerialized]
		internal GraphicsPath WindowRegionPath;
		[NonSerialized]
		internal NPopupNotify m_Container;
		[NonSerialized]
		internal int AnimationStepsLeft;
		[NonSerialized]
		internal int HorizontalStep;
		[NonSerialized]
		internal int VerticalStep;
		[NonSerialized]
		internal int OpacityStep;
		[NonSerialized]
		internal BitVector32 StateFlags;
		[NonSerialized]
		internal NPopupNotifyRenderer	m_Renderer;
		[NonSerialized]
		internal NPopupNotifyRenderer PaintRenderer;
		[NonSerialized]
		internal PopupElement m_Element;

		#endregion

		#region Bit Set Constants

		/// <summary>
		/// Each mask is the next bit after the one it is built from. Inserting a mask in the chain
		/// shifts every later one.
		/// </summary>
		internal static int IsShowing						= BitVector32.CreateMask();
		internal static int IsHiding						= BitVector32.CreateMask(IsShowing);
		internal static int m_iStateAnimating				= BitVector32.CreateMask(IsHiding);
		internal static int IsVisible						= BitVector32.CreateMask(m_iStateAnimating);
		internal static int IsTopmost						= BitVector32.CreateMask(IsVisible);
		internal static int AutoHideEnabled				= BitVector32.CreateMask(IsTopmost);
		internal static int WaitsForMouseExit				= BitVector32.CreateMask(AutoHideEnabled);
		internal static int IsDraggable					= BitVector32.CreateMask(WaitsForMouseExit);
		internal static int FadesOnHover					= BitVector32.CreateMask(IsDraggable);
		internal static int ShowFirstButton				= BitVector32.CreateMask(FadesOnHover);
		internal static int ShowSecondButton				= BitVector32.CreateMask(ShowFirstButton);
		internal static int IsOptionsMenuOpen				= BitVector32.CreateMask(ShowSecondButton);
		internal static int UsesSavedBounds				= BitVector32.CreateMask(IsOptionsMenuOpen);

		// Spacing between the popup and the task bar
		private static int PopupSpacing = 1;

		#endregion

		#region Event Keys

		private static object EVENT_POPUP_SHOWED			= new object();
		private static object EVENT_POPUP_CLOSED			= new object();
		private static object EVENT_CONTEXT_COMMAND_CLICK	= new object();
		private static object EVENT_CAPTION_BUTTON_CLICK	= new object();

		#endregion

		#region Events
		public event EventHandler Displayed
		{
			add
			{
				Events.AddHandler(EVENT_POPUP_SHOWED, value);
			}
			remove
			{
				Events.RemoveHandler(EVENT_POPUP_SHOWED, value);
			}
		}

		public event EventHandler Closed
		{
			add
			{
				Events.AddHandler(EVENT_POPUP_CLOSED, value);
			}
			remove
			{
				Events.RemoveHandler(EVENT_POPUP_CLOSED, value);
			}
		}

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

		public event CommandEventHandler OptionsCommandClick
		{
			add
			{
				Events.AddHandler(EVENT_CONTEXT_COMMAND_CLICK, value);
			}
			remove
			{
				Events.RemoveHandler(EVENT_CONTEXT_COMMAND_CLICK, value);
			}
		}	
		#endregion

		#region Methods
		public void ShowPopup()
		{
			// Update the custom caption buttons images
			NCaptionButtonItem captionButton = m_Element.m_CaptionItem.GetChildAt(1) as NCaptionButtonItem;
			// Only the images that are set overwrite the button's own. Argument order is
			// destination first.
			if(captionButton != null && captionButton.Visible)
				CopyImages(captionButton.ImageSet, FirstButtonImages);

			captionButton = m_Element.m_CaptionItem.GetChildAt(2) as NCaptionButtonItem;
			if(captionButton != null && captionButton.Visible)
				CopyImages(captionButton.ImageSet, SecondButtonImages);

			// get the destination location
			Point location = GetPopupLocation();
			Size size = GetSize();
			ShowPopup(new Rectangle(location, size));
		}
		
		public void HidePopup()
		{
			// Hide window
			NUser32.ShowWindow(Handle, (int)ShowWindowConstants.SW_HIDE);

			// Stop all window animation timers
			NTimerManager.Instance.StopAll(this);
			EndAnimation();

			// Set visibility flag
			StateFlags[IsVisible] = false;
			// The -1 never equals a real opacity, so the next SetOpacity call cannot be skipped by
			// the equality check.
			LayeredOpacity = -1;

			// Return to initial state
			if(ClientSnapshot != null)
			{
				ClientSnapshot.Dispose();
				ClientSnapshot = null;
			}
			
			OnClosed(EventArgs.Empty);
		}
		#endregion

		#region Overrides
		// ElementBounds
		public override Rectangle ElementBounds
		{
			get
			{
				if(LayoutHelper == null)
					return base.ElementBounds;

				return LayoutHelper.ElementBounds; 
			}
		}

		// DefaultSize
		protected override Size DefaultSize
		{
			get 
			{ 
				if(LayoutHelper == null)
					return base.DefaultSize;

				return LayoutHelper.DefaultSize;
			}
		}
		// CreateParams
		protected override CreateParams CreateParams
		{
			get
			{
				// A new CreateParams is built instead of taking base.CreateParams, so no base
				// style or extended style carries over.
				CreateParams createParams = new CreateParams();
				// Mono's window creation needs a caption where Windows takes none.
				createParams.Caption = string.Empty;
				// Set popup window
				createParams.Style = unchecked((int)0x80000000);
				int iExStyle = (int)ExtendedWindowStyles.WS_EX_TOOLWINDOW;
				if(StateFlags[IsTopmost])
					iExStyle |= (int)ExtendedWindowStyles.WS_EX_TOPMOST;

				// SetLayeredWindowAttributes only works on a layered window, so the style is added
				// whenever an opacity below 255 or a fade is needed. CreateParams is read only
				// when the handle is created, and ShowPopup recreates the handle so changes to
				// TargetOpacity, AnimationStyle and IsTopmost take effect.
				if(TargetOpacity < 255 || ((AnimationStyle & PopupAnimation.Fade) == PopupAnimation.Fade))
					iExStyle |= (int)ExtendedWindowStyles.WS_EX_LAYERED;

				createParams.ExStyle |= iExStyle;
				return createParams;
			}
		}

		// InitializeDefault
		protected override void InitializeDefault()
		{
			LayoutHelper = new PopupLayout(this);
			
			Microsoft.Win32.SystemEvents.UserPreferenceChanged += new Microsoft.Win32.UserPreferenceChangedEventHandler(OnUserPrefrenceChange);

			base.InitializeDefault ();
			// Set custom caption buttons images as not set
			FirstButtonImages = new NUIItemImageSet();
			SecondButtonImages        = new NUIItemImageSet();
			// Create a fill info
			CaptionFill = new NFillInfo();
			// init bit vector
			StateFlags = new BitVector32();
			
			// Initialize the graphics object
			m_GraphicsOptions.SmoothingMode = SmoothingMode.Default;

			// Initialize APPBAR data
			TaskBarData = new NShell32.APPBARDATA();
			// SHAppBarMessage requires cbSize to hold the structure size.
			TaskBarData.cbSize = Marshal.SizeOf(TaskBarData);

			// Init the popup command collection
			OptionsCommands                = new NCommandCollection();

			CustomLocation = Rectangle.Empty;			
			// Initialize animation settings
			AnimationInterval		= 20; 
			AnimationSteps			= 20;
			TargetOpacity			= 255;
			LayeredOpacity			= -1;
			DisplayDuration			= 5000;
			AnimationStyle			= PopupAnimation.Fade;
			GapSize					= 10;
			StateFlags[AutoHideEnabled]		= true;
			StateFlags[IsTopmost]			= true;
			StateFlags[WaitsForMouseExit]	= true;
			StateFlags[IsDraggable]			= true;
			StateFlags[FadesOnHover]		= true;
			StateFlags[ShowFirstButton]		= true;
			StateFlags[ShowSecondButton]	= false;
			StateFlags[UsesSavedBounds]		= true;

			// Popup Element
			m_Element = new PopupElement(this);
			this.Element = m_Element;

			// Register event handlers
			m_Element.m_CaptionItem.ButtonItemClick += new NUIItemEventHandler(OnCaptionButtonItemClick);

			// Init the inner object
			LayoutHelper.InitializeDefault();
		}
		// BeginPaint
		protected override void BeginPaint(Graphics g)
		{
			base.BeginPaint (g);
			// The renderer is cached only between BeginPaint and EndPaint. RenderCaption returns
			// early outside that span.
			PaintRenderer = Renderer;

			if(this.PaintRenderer != null)
				this.PaintRenderer.Palette = m_Palette;
		}
		// EndPaint
		protected override void EndPaint()
		{
			base.EndPaint ();
			PaintRenderer = null;
		}
		// PerformDispose
		protected override void PerformDispose(bool disposing)
		{
			// Hiding first stops the timers and raises Closed before the window goes away.
			if(StateFlags[IsVisible])
				HidePopup();

			if(WindowRegionPath != null)
			{
				WindowRegionPath.Dispose();
			}

			base.PerformDispose (disposing);
		}
		// RenderFilling
		protected override void RenderFilling(Graphics g)
		{
			base.RenderFilling (g);
			// Render the inner object filling
			if(LayoutHelper != null)
				LayoutHelper.RenderFilling(g);
		}
		// UpdateFromPalette
		protected override void UpdateFromPalette(NPalette palette)
		{
			base.UpdateFromPalette (palette);
			ForeColor = m_Palette.m_ColorTable.m_TextNormal.Color;
			CaptionFill.m_Gradient1	= m_Palette.m_ColorTable.m_LightArea.Color;
			CaptionFill.m_Gradient2	= m_Palette.m_ColorTable.m_LightArea.Light;
			CaptionFill.m_Color = m_Palette.m_ColorTable.m_LightArea.Color;

			// Update caption element
			m_Element.m_CaptionItem.Content.ForeColor = m_Palette.m_ColorTable.m_CaptionText.Color;
		}
		// OnPaint
		protected override void OnPaint(PaintEventArgs e)
		{
			// Synchronize with the timer
			if(StateFlags[m_iStateAnimating])	
				return;

			base.OnPaint(e);
		}
		// OnPaintBackground
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			Rectangle bounds = ClientRectangle;
			Graphics g = e.Graphics;

			// While animating draw the cached snapshot of the window
			if(StateFlags[m_iStateAnimating] && ClientSnapshot != null)
			{
				g.DrawImageUnscaled(ClientSnapshot, bounds);
				return;
			}
			
			if(BackgroundBitmap == null)
			{
				base.OnPaintBackground (e);
			}
			else
			{
				g.DrawImage(BackgroundBitmap, bounds);
				// draw
				BeginPaint(g);
				RenderCaption(g);
				EndPaint();
			}
		}
		// WndProc
		protected override void WndProc(ref Message m)
		{
			switch(m.Msg)
			{	
				case NativeWM.WM_NCHITTEST:
					base.WndProc(ref m);
					// Only client-area hits can become HTCAPTION, and only inside the moveable
					// bounds and not over a caption button. The system move loop then drags the
					// window and sends WM_ENTERSIZEMOVE and WM_EXITSIZEMOVE.
					if(m.Result.ToInt32() != NUser32.HTCLIENT)
						return;
		
					// Disable moving with the client area
					if(!StateFlags[IsDraggable])
						return;

					// Only if the mouse is within the caption move the window
					Point ptClient 	 = ClientMouse;
					Rectangle moveableBounds = GetMoveableBounds();

					if(moveableBounds.Contains(ptClient))
					{
						INUIElement item = m_Element.m_CaptionItem.ChildFromPoint(ptClient, true);
						if(item is NCaptionButtonItem)
							return;

						m.Result = (IntPtr)NUser32.HTCAPTION;
					}
					break;
				case NativeWM.WM_NCMOUSELEAVE:
				case NativeWM.WM_MOUSELEAVE:
					// return to the previous state
					if(!StateFlags[m_iStateAnimating] && StateFlags[FadesOnHover] && TargetOpacity < 255 && !ContainsMouse())
						SetOpacity(TargetOpacity);
					base.WndProc(ref m);
					break;
				case NativeWM.WM_ENTERSIZEMOVE:
					// Stop the animation while the window is moved
					if(StateFlags[m_iStateAnimating])
					{
						// Dragging ends any show or hide at its current bounds and opacity, and
						// the full display time restarts when the popup hides by itself.
						NTimerManager.Instance.StopAll(this);
						EndAnimation();
						if(StateFlags[AutoHideEnabled])
							NTimerManager.Instance.StartTimer(this, DisplayDuration, (int)PopupTimerCode.VisibleSpan);
					}
					base.WndProc(ref m);
					break;
				case NativeWM.WM_EXITSIZEMOVE:
					base.WndProc(ref m);
					// Remember the location where the window was moved
					SavedBounds = Bounds;
					break;
				case NativeWM.WM_NCMOUSEMOVE:
				case NativeWM.WM_MOUSEMOVE:
					// Make the window opaque while the mouse is over it
					if(StateFlags[FadesOnHover] && LayeredOpacity < 255)
					{
						// While animating, the next step applies CurrentOpacity through
						// SetOpacity, and its maxOpacity allows 255 while hovered.
						if(StateFlags[m_iStateAnimating])
							CurrentOpacity = 255;
						else
							SetOpacity(255);
					}
					// Call this to make sure we will get the WM_NCMOUSELEAVE
					if(m.Msg == NativeWM.WM_NCMOUSEMOVE)
						NControlHelper.TrackMouseEvent(this, NativeWM.TME_NONCLIENT | NativeWM.TME_LEAVE);	
					base.WndProc(ref m);
					break;
				default:
					base.WndProc(ref m);	
					break;
			}
		}
		// ProcessTimerTick
		protected override void ProcessTimerTick(NTimer timer)
		{
			switch(timer.Code)
			{
				case (int)PopupTimerCode.AnimateShow: 
					StepShowAnimation();
					break;
				case (int)PopupTimerCode.AnimateHide:
					StepHideAnimation();
					break;
				case (int)PopupTimerCode.VisibleSpan:
					AutoHideTick();
					break;
			}
		}

		#endregion

		#region Rendering METHODS

		// RenderCaption
		protected internal virtual void RenderCaption(Graphics g)
		{
			if(PaintRenderer == null || !m_Element.m_CaptionItem.Visible)
				return;

			PaintRenderer.RenderCaption(g, CaptionFill, m_Element.m_CaptionItem);		
		}
		// GetMoveableArea
		/// <summary>
		/// Retrieves the moveable area of the window.
		/// </summary>
		/// <returns>A rectangle specifying the moveable area of the window.</returns>
		protected virtual Rectangle GetMoveableBounds()
		{
			if(LayoutHelper == null)
				return Rectangle.Empty;

			return LayoutHelper.GetMoveableBounds();
		}
		// GetCaptionBounds
		/// <summary>
		/// Retrieves the bounds that the caption should occupy. This method is used when the window is resized.
		/// </summary>
		/// <returns>A rectangle specifying the bounds of the caption.</returns>
		protected internal virtual Rectangle GetCaptionBounds()
		{
			if(LayoutHelper == null)
				return Rectangle.Empty;

			return LayoutHelper.GetCaptionBounds();
		}
		// GetContentBounds
		/// <summary>
		/// Retrieves the content bounds of the window. This is the area where the message text should be positioned in.
		/// </summary>
		/// <returns>A rectangle specifying the content bounds of the window. This method is used by the OnLayout method.</returns>
		protected internal virtual Rectangle GetContentBounds()
		{
			if(LayoutHelper == null)
				return Rectangle.Empty;

			return LayoutHelper.GetContentBounds();
		}
		// OnCaptionButtonItemClick
		protected virtual void OnCaptionButtonItemClick(object sender, NUIItemEventArgs e)
		{
			// The container gets the click first. Setting Handled skips the default close or
			// options action.
			if(m_Container != null)
			{
				m_Container.OnCaptionButtonItemClick(e);
				if(e.Handled)
					return;
			}

			int index = e.Item.Id;
			// Buttons are chosen by Id: 0 closes and 1 opens the options menu. The image copy in
			// ShowPopup goes by child position instead.
			switch(index)
			{
				case 0: // Close the window
					HidePopup();
					break;
				case 1: 
					DisplayOptions();
					break;
			}
		}
		// OnCommandClick
		protected virtual void OnOptionsMenuCommandClick(object sender, CommandEventArgs e)
		{
			if(m_Container != null)
				m_Container.OnOptionsMenuCommandClick(e);
		}
		// DefaultRenderer
		protected virtual NPopupNotifyRenderer DefaultRenderer
		{
			get
			{
				if(LayoutHelper == null)
					return null;

				return LayoutHelper.DefaultRenderer;
			}
		}
		// OnClosed
		protected virtual void OnClosed(EventArgs e)
		{
			if(m_Container != null)
				m_Container.OnClosed(e);
		}
		// OnDisplayed
		protected virtual void OnDisplayed(EventArgs e)
		{
			if(m_Container != null)
				m_Container.OnDisplayed(e);
		}
		// DisplayOptions
		protected virtual void DisplayOptions()
		{
			// Get the options item of the caption
			NUIItem iconItem = m_Element.m_CaptionItem.GetChildFromId(1) as NUIItem;
			if(iconItem == null)
				return;

			// The flag is kept across menu.Show so CanAnimate holds off the hide while the menu is
			// open.
			StateFlags[IsOptionsMenuOpen] = true;
			NContextMenu menu = new NContextMenu();
			menu.Commands.AddRange(OptionsCommands.ToArray());

			Rectangle moveableBounds = this.RectangleToScreen(iconItem.Bounds);
			Point optionsMenuPoint   = new Point(moveableBounds.X, moveableBounds.Bottom);

			menu.CommandClick += new CommandEventHandler(OnOptionsMenuCommandClick);
			menu.Show(this, optionsMenuPoint);

			// The commands come from the shared OptionsCommands collection and are removed from
			// this menu before it is disposed. The collection is reused on the next open.
			menu.Commands.Clear();
			menu.Dispose();

			// This returns the options item to its normal look after the menu closes.
			iconItem.ItemState = ItemState.Normal;
			StateFlags[IsOptionsMenuOpen] = false;

		}
		// GetSize
		protected internal virtual Size GetSize()
		{
			return (LayoutHelper == null ? Size.Empty : LayoutHelper.GetSize());
		}
		// UpdateWindowRegion
		protected virtual void UpdateWindowRegion()
		{
			if(LayoutHelper != null) 
				LayoutHelper.UpdateWindowRegion();
		}
		// EnableEmbeddedButtons
		protected virtual void EnableEmbeddedButtons()
		{
			NUIItem firstButton = m_Element.m_CaptionItem.GetChildAt(1) as NUIItem;

			if(firstButton != null)
				firstButton.Visible = StateFlags[ShowFirstButton];

			NUIItem secondButton = m_Element.m_CaptionItem.GetChildAt(2) as NUIItem;

			if(secondButton != null)
				secondButton.Visible = StateFlags[ShowSecondButton];
		}
		#endregion

		#region INTERNAL METHODS
		// GetPopupLocation
		internal Point GetPopupLocation()
		{		
			// Location priority: the saved position first, then CustomLocation, then the position
			// beside the taskbar. A CustomLocation at (0,0) counts as unset.
			if(StateFlags[UsesSavedBounds] && SavedBounds != Rectangle.Empty)
				return SavedBounds.Location;

			if(CustomLocation.Location != Point.Empty)
				return CustomLocation.Location;
		
			// get the available work area
			NShell32.SHAppBarMessage(NShell32.ABM_GETTASKBARPOS ,ref TaskBarData);
			Rectangle virtualScreen = SystemInformation.VirtualScreen;


			Size windowSize = GetSize();
			Rectangle trayDesktopBounds = NLayoutHelper.RectangleFromRect(TaskBarData.rc);

			DockStyle TrayLocation = NShell32.GetTaskBarDockEdge(TaskBarData.uEdge);

			int iLeft = 0, iTop = 0;


			switch (TrayLocation)
			{
				case DockStyle.Bottom:
					// Example: virtual screen right edge 1920, window 250x100, taskbar top 1040
					// gives left 1920-250-1=1669 and top 1040-100-1=939.
					iLeft = (virtualScreen.Right - windowSize.Width) - PopupSpacing;
					iTop = trayDesktopBounds.Top - windowSize.Height - PopupSpacing;
					break;
				case DockStyle.Top:
					iLeft = (virtualScreen.Right - windowSize.Width) - PopupSpacing;
					iTop = virtualScreen.Top + trayDesktopBounds.Height + PopupSpacing;
					break;
				case DockStyle.Left:
					iLeft = virtualScreen.Left + trayDesktopBounds.Width + PopupSpacing;
					iTop = virtualScreen.Top + PopupSpacing;
					break;
				case DockStyle.Right:
					iLeft = (virtualScreen.Right - trayDesktopBounds.Width) - PopupSpacing- windowSize.Width;
					iTop = virtualScreen.Top + PopupSpacing;
					break;
			}
			// An edge not handled above leaves the location at (0,0).
			return new Point(iLeft, iTop);
		}
		#endregion

		#region NPopupNotify Log

		// SetOpacity
		internal void SetOpacity(int opacity)
		{
			// The layered attributes are set only when the value changes. LayeredOpacity must be
			// reset to -1 whenever the handle's layered state is lost.
			if(LayeredOpacity == opacity)
				return;

			LayeredOpacity = opacity;
			// Set TransparencyKey to default which is empty
			// When specifying an alpha value, also set dwFlags to LWA_ALPHA.
			int transparencyKey = ColorTranslator.ToWin32(Color.Empty);
			// Only the alpha is applied because LWA_ALPHA alone is passed. The opacity must stay
			// within 0–255, since the byte cast wraps larger values.
			NUser32.SetLayeredWindowAttributes(Handle, transparencyKey, (byte)opacity, NativeWM.LWA_ALPHA);
		}
		// GetFlag
		internal bool GetFlag(int key)
		{
			return StateFlags[key];
		}
		// SetFlag
		internal void SetFlag(int key, bool value)
		{
			StateFlags[key] = value;
		}
		// StartShowAnimation
		internal void StartShowAnimation(Rectangle bounds)
		{
			AnimationStepsLeft = AnimationSteps;

			AnimationStartBounds = bounds;
			AnimatedBounds = bounds;
			CurrentOpacity = 0;

			// AnimationSteps must be nonzero here, as it divides. The +1 rounds the step up so
			// that AnimationSteps steps always reach the full size, e.g. width 200 over 20 steps
			// gives 11 per step and 220 in total. The overshoot is clamped by the Min calls before
			// Bounds is set.
			HorizontalStep = bounds.Width/AnimationSteps + 1;
			VerticalStep = bounds.Height/AnimationSteps + 1;
			// Opacity 255 over 20 steps gives 13 per step, 260 in total, which is capped at
			// maxOpacity on each step.
			OpacityStep   = TargetOpacity/AnimationSteps + 1;

			if((AnimationStyle & PopupAnimation.Slide) == PopupAnimation.Slide)
			{
				DockStyle TrayLocation = NShell32.GetTaskBarDockEdge(TaskBarData.uEdge);
				switch (TrayLocation)
				{
					case DockStyle.Bottom:
						AnimatedBounds = new Rectangle(bounds.Left, bounds.Bottom, bounds.Width, 0);
						break;
					case DockStyle.Top:
						AnimatedBounds = new Rectangle(bounds.Left, bounds.Top, bounds.Width, 0);
						break;
					case DockStyle.Left:
						AnimatedBounds = new Rectangle(bounds.Left, bounds.Top, 0, bounds.Height);
						break;
					case DockStyle.Right:
						AnimatedBounds = new Rectangle(bounds.Right, bounds.Top, 0, bounds.Height);
						break;
				}
			}

			// A zero step would leave the window frozen until the last step snaps it to the start
			// bounds.
			HorizontalStep     = Math.Max(1, HorizontalStep);
			VerticalStep   = Math.Max(1, VerticalStep);
			OpacityStep   = Math.Max(1, OpacityStep);
							
			StateFlags[IsShowing] = true;
			StateFlags[m_iStateAnimating] = true;

			NTimerManager.Instance.StartTimer(this, AnimationInterval, (int)PopupTimerCode.AnimateShow);
		}
		// StartHideAnimation
		internal void StartHideAnimation()
		{
			AnimationStepsLeft = AnimationSteps;

			AnimationStartBounds = Rectangle.Empty;
			AnimatedBounds = Bounds;
			CurrentOpacity = TargetOpacity;

			// The hide steps are not rounded up. Width 200 over 20 steps gives 10 per step, and
			// the Max calls below keep a size smaller than the step count moving by at least 1.
			HorizontalStep = AnimatedBounds.Width/AnimationSteps;
			VerticalStep = AnimatedBounds.Height/AnimationSteps;
			OpacityStep   = TargetOpacity/AnimationSteps;

			HorizontalStep     = Math.Max(1, HorizontalStep);
			VerticalStep  = Math.Max(1, VerticalStep);
			OpacityStep   = Math.Max(1, OpacityStep);
							
			StateFlags[IsHiding] = true;
			StateFlags[m_iStateAnimating] = true;

			NTimerManager.Instance.StartTimer(this, AnimationInterval, (int)PopupTimerCode.AnimateHide);
		}
		// EndAnimation
		internal void EndAnimation()
		{
			// Stop animation
			StateFlags[IsHiding] = false;
			StateFlags[IsShowing] = false;
			StateFlags[m_iStateAnimating]    = false;
		}
		// StepShowAnimation
		internal void StepShowAnimation()
		{
			// animate the bounds 
			if((AnimationStyle & PopupAnimation.Slide) == PopupAnimation.Slide)
			{
				// animate the size of the window
				DockStyle TrayLocation = NShell32.GetTaskBarDockEdge(TaskBarData.uEdge);
				switch (TrayLocation)
				{
					case DockStyle.Bottom:
						this.AnimatedBounds.Y -= VerticalStep;
						this.AnimatedBounds.Height += VerticalStep;
						// The top edge moves up while the height grows. It is kept from passing
						// the start top, and the Min on Height below limits the size.
						this.AnimatedBounds.Y      = Math.Max(this.AnimationStartBounds.Y, this.AnimatedBounds.Y);
						break;
					case DockStyle.Top:
						this.AnimatedBounds.Height += VerticalStep;
						break;
					case DockStyle.Left:
						this.AnimatedBounds.Width += HorizontalStep;
						break;
					case DockStyle.Right:
						this.AnimatedBounds.X -= HorizontalStep;
						this.AnimatedBounds.Width += HorizontalStep;
						this.AnimatedBounds.X      = Math.Max(this.AnimationStartBounds.X, AnimatedBounds.X);
						break;
				}

				// if this is the final step
				if(AnimationStepsLeft == 1)
					AnimatedBounds = this.AnimationStartBounds;
			}

			// animate the opacity
			if((AnimationStyle & PopupAnimation.Fade) == PopupAnimation.Fade)
			{
				// animate the opacity
				CurrentOpacity += OpacityStep;

				// if this is the final step
				if(AnimationStepsLeft == 1)
					CurrentOpacity = TargetOpacity;

				// While hovered, a fade may rise up to fully opaque instead of stopping at
				// TargetOpacity.
				int maxOpacity = TargetOpacity;
				if(StateFlags[FadesOnHover])
					maxOpacity = (this.ContainsMouse() ? 255 : TargetOpacity);
				
				CurrentOpacity = Math.Min(maxOpacity, CurrentOpacity);
				SetOpacity(CurrentOpacity);
			}

			// Set the bounds of the notification
			AnimatedBounds.Height = Math.Min(AnimationStartBounds.Height, AnimatedBounds.Height);
			AnimatedBounds.Width	 = Math.Min(AnimationStartBounds.Width, AnimatedBounds.Width);
			
			this.Bounds					 = this.AnimatedBounds;

			AnimationStepsLeft--;
			if(AnimationStepsLeft > 0)
				return;

			// Stop this timer
			NTimerManager.Instance.StopTimer(this, (int)PopupTimerCode.AnimateShow);
			EndAnimation();

			if(StateFlags[FadesOnHover])
			{
				if(TargetOpacity < 255 && ContainsMouse())
					SetOpacity(255);
			}
			if(StateFlags[IsVisible])
				OnDisplayed(EventArgs.Empty);
			// Start the wait timer
			if(StateFlags[AutoHideEnabled])
				NTimerManager.Instance.StartTimer(this, DisplayDuration, (int)PopupTimerCode.VisibleSpan);
		}
		// StepHideAnimation
		internal void StepHideAnimation()
		{
			// While the mouse is over the window, it is captured, or the options menu is open, a
			// running hide turns back into a show.
			if(!CanAnimate())
			{
				ReverseHideToShow();
				return;
			}

			if((AnimationStyle & PopupAnimation.Slide) == PopupAnimation.Slide)
			{
				DockStyle TrayLocation = NShell32.GetTaskBarDockEdge(TaskBarData.uEdge);
				switch (TrayLocation)
				{
					case DockStyle.Bottom:
						this.AnimatedBounds.Y      += VerticalStep;
						this.AnimatedBounds.Height -= VerticalStep;
						break;
					case DockStyle.Top:
						this.AnimatedBounds.Height -= VerticalStep;
						break;
					case DockStyle.Left:
						this.AnimatedBounds.Width -= HorizontalStep;
						break;
					case DockStyle.Right:
						this.AnimatedBounds.X     += HorizontalStep;
						this.AnimatedBounds.Width -= HorizontalStep;
						break;
				}
			}

			// animate the opacity
			if((AnimationStyle & PopupAnimation.Fade) == PopupAnimation.Fade)
			{
				// animate the opacity
				CurrentOpacity -= OpacityStep;
				CurrentOpacity = Math.Max(0, CurrentOpacity);
				SetOpacity(CurrentOpacity);
			}

			// Set the bounds of the notification

			this.AnimatedBounds.Height = Math.Max(0, AnimatedBounds.Height);
			this.AnimatedBounds.Width  = Math.Max(0, AnimatedBounds.Width);
			// Width and height are floored at 0 so a step larger than what remains cannot give a
			// negative size.
			this.Bounds				  = this.AnimatedBounds;

			AnimationStepsLeft--;
			if(AnimationStepsLeft > 0)
				return;

			// Stop this timer
			this.HidePopup();
		}
		// AutoHideTick
		internal void AutoHideTick()
		{
			// The VisibleSpan timer is left running when hiding is not allowed, so the check
			// repeats every DisplayDuration until the mouse leaves.
			if(!CanAnimate())
				return;

			// Stop this timer
			NTimerManager.Instance.StopTimer(this, (int)PopupTimerCode.VisibleSpan);

			// Either close or start hiding the window with animation
			if(AnimationStyle == PopupAnimation.None)
			{
				HidePopup();
				return;
			}

			// This clears IsShowing before IsHiding is set, so only one direction flag is ever on.
			EndAnimation();
			StartHideAnimation();
		}
		// ReverseHideToShow
		internal void ReverseHideToShow()
		{
			StateFlags[IsHiding] = false;
			StateFlags[IsShowing] = true;

			// A reversed hide takes as many show steps as hide steps already ran, e.g. 20 steps
			// with 12 left gives 8 steps back to full size.
			AnimationStepsLeft = AnimationSteps - AnimationStepsLeft;
			if(StateFlags[FadesOnHover])
				CurrentOpacity = 255;

			// The same edge as the show and hide steps, which grow and shrink the window from it.
			DockStyle TrayLocation = NShell32.GetTaskBarDockEdge(TaskBarData.uEdge);
			Rectangle currentBounds = Bounds;

			switch (TrayLocation)
			{
				case DockStyle.Bottom:
					{
						// The window is anchored to its current bottom edge and grows back up to
						// the target size from there.
						AnimationStartBounds =  new Rectangle(currentBounds.Left, currentBounds.Bottom - TargetBounds.Height, 
							TargetBounds.Width, TargetBounds.Height);
					}
					break;
				case DockStyle.Top:
				case DockStyle.Left:
					// Anchored to its current top left corner, it grows back down or right.
					AnimationStartBounds =  new Rectangle(currentBounds.Left, currentBounds.Top, 
						TargetBounds.Width, TargetBounds.Height);
					break;
				case DockStyle.Right:
					// Anchored to its current right edge, it grows back to the left.
					AnimationStartBounds =  new Rectangle(currentBounds.Right - TargetBounds.Width, currentBounds.Top, 
						TargetBounds.Width, TargetBounds.Height);
					break;
			}

			// Stop the hide timer
			NTimerManager.Instance.StopTimer(this, (int)PopupTimerCode.AnimateHide);

			// call the timer method
			StepShowAnimation();

			// Restart the show timer
			if(AnimationStepsLeft > 0)
				NTimerManager.Instance.StartTimer(this, AnimationInterval, (int)PopupTimerCode.AnimateShow);
		}
		// CanAnimate
		internal bool CanAnimate()
		{
			// While the mouse is pressed on the window, Capture is set, and hiding waits for the
			// release.
			if(Capture || StateFlags[IsOptionsMenuOpen])
				return false;

			if(!StateFlags[WaitsForMouseExit])
				return true;

			return !ContainsMouse();
		}
		// ShowPopup
		internal void ShowPopup(Rectangle screenBounds)
		{
			// The IsVisible flag survives RecreateHandle, so calling ShowPopup on a visible window
			// hides it instead of showing it again.
			if(IsHandleCreated)
				RecreateHandle();
			else 
				CreateControl();
			// if the window is already visible hide it
			if(StateFlags[IsVisible])
			{
				HidePopup();
				return;
			}
			
			UpdateWindowRegion();
			EnableEmbeddedButtons();

			// Set visible flag;
			StateFlags[IsVisible] = true;

			// create cached content
			CaptureSnapshot(screenBounds);

			// Show the windows
			NUser32.ShowWindow(Handle, (int)ShowWindowConstants.SW_SHOWNOACTIVATE);
			SetOpacity(TargetOpacity);

			// Store the animation bounds of the window
			TargetBounds = screenBounds;
			// Every shown position is remembered, so with UsesSavedBounds the next ShowPopup
			// reuses it.
			SavedBounds = screenBounds;
			
			// If there is no animation then display the window
			if(AnimationStyle == PopupAnimation.None)
			{
				Bounds = screenBounds;
				if(StateFlags[AutoHideEnabled])
					NTimerManager.Instance.StartTimer(this, DisplayDuration, (int)PopupTimerCode.VisibleSpan);
				OnDisplayed(EventArgs.Empty);

			}
			// Move the window to the proper location with animation
			else
				StartShowAnimation(screenBounds);

		}
		// CaptureSnapshot
		internal void CaptureSnapshot(Rectangle screenBounds)
		{
			if(ClientSnapshot != null)
			{
				ClientSnapshot.Dispose();
				ClientSnapshot = null;
			}

			// If there is no animation exit
			if(AnimationStyle == PopupAnimation.None)
				return;

			// Bounds is set to the final size so the layout and the printed snapshot show the full
			// window. This runs before ShowWindow, while the window is still hidden.
			Rectangle initial = this.Bounds;

			// Temporarily change bounds
			Bounds = screenBounds;

			// Perform layout
			m_Element.PerformLayout();

			// Draw the inner region of the window
			ClientSnapshot = NControlHelper.PrintClient(this);

			// Restore the window bounds
			Bounds = initial;
		}
		// CopyImages
		internal void CopyImages(NUIItemImageSet dest, NUIItemImageSet source)
		{
			Image tmp = source.NormalImage;
			if(tmp != null)
				dest.NormalImage = tmp;

			tmp = source.HotImage;
			if(tmp != null)
				dest.HotImage = tmp;

			tmp = source.PressedImage;
			if(tmp != null)
				dest.PressedImage = tmp;
		}
		// ContainsMouse
		internal bool ContainsMouse()
		{
			// With capture, a press dragged outside the window still counts as over it.
			if(Capture)
				return true;

			return NControlHelper.ControlContainsMouse(this, true);
		}
		#endregion

		#region Properties
		// CurrentBounds
		internal Rectangle CurrentBounds
		{
			get
			{
				return base.ElementBounds;
			}	
		}
		// Renderer
		public virtual NPopupNotifyRenderer Renderer
		{
			get
			{
				if(m_Renderer != null)
					return m_Renderer;

				return DefaultRenderer;
			}
			set
			{
				// The same renderer instance causes no repaint.
				if(object.ReferenceEquals(m_Renderer, value))
					return;

				m_Renderer = value;
				Invalidate(true);
			}
		}
		#endregion

		#region Events

		// OnUserPreferenceChange
		private void OnUserPrefrenceChange(object sender, Microsoft.Win32.UserPreferenceChangedEventArgs e)
		{
			// A desktop change can move the taskbar or work area, so the saved position is dropped
			// and the next show is placed from the taskbar again.
			if(e.Category == Microsoft.Win32.UserPreferenceCategory.Desktop)
				this.SavedBounds = Rectangle.Empty;

		}
		#endregion

		#region Nested Types

		/// <summary>
		/// These codes tell apart the three timers this window runs through the shared timer
		/// manager.
		/// </summary>
		internal enum PopupTimerCode
		{
			AnimateShow = 0,
			AnimateHide = 1,
			VisibleSpan = 2
		}

		#endregion
	}
}
