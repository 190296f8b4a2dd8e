using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using System.Collections.Specialized;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Design;

namespace Nevron.UI.WinForm.Controls				
{	
	////////////////////////////////////////////////////////////////////////
	// NExpander	
	////////////////////////////////////////////////////////////////////////
	[ToolboxBitmap(typeof(NExpander), "Resources.ToolboxBitmaps.NExpander.bmp")]
	[Designer(typeof(NParentControlDesigner))]
	[DefaultProperty("Text")]
	[DefaultEvent("StateChanged")]
	[LicenseProvider(typeof(NPayPerDevLicenseProvider))]
	public partial class NExpander : NUIElementHost, INPaletteProvider, INImageAnimationSurface, ISupportInitialize
	{
		#region Fields

		internal NPalette				m_Palette;
		internal NExpanderRenderer		m_Renderer;

		// Virtual UI
		internal NExpanderHeaderItem	m_HeaderTextItem;

		// Properties
		internal Image					m_HeaderImage;
		internal Font					m_HeaderFont;
		internal Size					m_HeaderImageSize = new Size(16, 16);
		internal NExpanderArrowImageSet	m_ArrowImageSetExpanded;
		internal NExpanderArrowImageSet	m_ArrowImageSetCollapsed;
		internal NSegmentedImage		m_Background;
		internal NSegmentedImage		m_HeaderBackground;
		internal Size					m_ExpandedSize;
		internal ExpanderState			m_State = ExpanderState.Expanded;
		internal ExpanderState			m_PostponedState;

		// Flags
		internal BitVector32			m_Flags = new BitVector32();

		// Animator Info
		internal NImageAnimationInfo	m_AnimationInfo = new NImageAnimationInfo();

		// Animation support
		[NonSerialized]
		internal Rectangle				m_GDestRect;
		[NonSerialized]
		internal Rectangle				m_GSrcRect;
		[NonSerialized]
		internal Image					m_CurrentPaintImage;
		[NonSerialized]
		internal Image					m_AnimationSource;

		/// <summary>
		/// Static
		/// </summary>
		internal static Size			HeaderItem_ImageSize = new Size(21, 21);
		internal static Font			DEFAULT_HEADER_FONT = new Font("Tahoma", 8, FontStyle.Bold);
		internal static Image			Template_Image = new Bitmap(1, 1);
			
		// Flags
		internal static int				Expanding_Section			= BitVector32.CreateMask();
		internal static int				Collapsing_Section			= BitVector32.CreateMask(Expanding_Section);
		internal static int				CollapseAnimation_Section	= BitVector32.CreateMask(Collapsing_Section);
		internal static int				ExpandAnimation_Section		= BitVector32.CreateMask(CollapseAnimation_Section);
		internal static int				CanAnimateSection			= BitVector32.CreateMask(ExpandAnimation_Section);
		internal static int				m_iStateAnimating			= BitVector32.CreateMask(CanAnimateSection);
		internal static int				AutoAnimate_Section			= BitVector32.CreateMask(m_iStateAnimating);
		internal static int				SuspendLayout_Section		= BitVector32.CreateMask(AutoAnimate_Section);
		internal static int				DrawBorder_Section			= BitVector32.CreateMask(SuspendLayout_Section);
		internal static int				Paint_Image_Valid			= BitVector32.CreateMask(DrawBorder_Section);
		internal static int				HideExpanderContent			= BitVector32.CreateMask(Paint_Image_Valid);
		internal static int				FocusRect_Section			= BitVector32.CreateMask(HideExpanderContent);
		// Events
		static object StateChangedEvent			= new object();
		static object AnimationBeginEvent		= new object();
		static object AnimationEndEvent			= new object();

		#endregion

		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NExpander()
		{                  
			// Validate the license
			NUIManager.ValidateLicense(this.GetType(), EditionType.Professional);

			// Set up drawing style
			this.SetStyle(ControlStyles.ResizeRedraw, false);

			// Create the properties
			m_ArrowImageSetExpanded = new NExpanderArrowImageSet(this);
			m_ArrowImageSetCollapsed = new NExpanderArrowImageSet(this);
			m_Background = new NSegmentedImage();
			m_HeaderBackground = new NSegmentedImage();

			// Subscribe to events
			m_Background.PropertyChanged += new PropertyChangedEventHandler(OnObjectPropertyChanged);
			m_HeaderBackground.PropertyChanged += new PropertyChangedEventHandler(OnObjectPropertyChanged);

			// Animator info
			m_AnimationInfo.Fade = true;
			m_AnimationInfo.Slide = true;

			// Initialize default params
			m_HeaderImageSize = new Size(16, 16);
			m_State = ExpanderState.Expanded;

			// Set up the Flags
			m_Flags = new BitVector32();
			// Animation and the focus rectangle are on by default; all other flags start off.
			m_Flags[CanAnimateSection] = true;
			m_Flags[FocusRect_Section] = true;

			// Create the palette, associate with it and apply it
			m_Palette = new NUIPalette();
			m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);
			// The header item must exist before ApplyPalette, because ApplyPalette repaints and
			// layout reads the header item.
			CreateVirtualUI();
			ApplyPalette(null);
		}
		
		#endregion

		#region Palette Management

		/// <summary>
		/// Gets or sets the NPalette used to render the control.
		/// </summary>
		[Description("Gets or sets the NPalette used to render the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPalette Palette
		{
			get
			{
				return m_Palette;
			}
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				// Set the inheritance
				value.PaletteInheritance = m_Palette.PaletteInheritance;
				m_Palette.PaletteChanged -= new PaletteChangeEventHandler(OnPaletteChanged);
				// Assign the palette
				m_Palette = value;
				m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);
				ApplyPalette(null);
			}
		}
		/// <summary>
		/// Helper for the Forms designer serialization.
		/// </summary>
		private bool ShouldSerializePalette()
		{
            return m_Palette.ShouldSerialize();
		}
		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a higher level Palette change.
		/// </summary>
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		[DefaultValue(PaletteInheritance.All)]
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
		/// This method is called every time the control needs to refresh its appearance.
		/// </summary>
		public void ApplyPalette(NPalette palette)
		{
			// The copy runs inside this counter, so it is raised before Copy and lowered after it.
			m_Palette.m_SuspendEvents++;
			if(palette != null)
			{
				m_Palette.Copy(palette);
			}
			m_Palette.m_SuspendEvents--;

			// Update the arrow images
			if(m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				if(m_Palette.IsXPThemeEnabled)
					m_ArrowImageSetCollapsed.LoadDefaultTriangleImages();
			}
			else
				m_ArrowImageSetCollapsed.Dispose();

			// Dispose animation image
			if(m_AnimationSource != null)
				m_AnimationSource.Dispose();
			m_AnimationSource = null;

			// Update color
			this.UpdateBackColor();

			// Update child controls
			NUIManager.UpdateChildControls(this, m_Palette);

			// Repaint
			Invalidate(true);
		}
		#endregion

		#region INImageAnimationSurface

		void INImageAnimationSurface.OnAnimationStarted(System.Drawing.Rectangle dest, System.Drawing.Rectangle src)
		{
			m_GDestRect = dest;
			m_GSrcRect = src;

			EventHandler handler = Events[AnimationBeginEvent] as EventHandler;
			if(handler != null)
				handler(this, EventArgs.Empty);
		}
		/// <summary>
		/// Gets the object containing information about the animation process.
		/// </summary>
		[Description("Gets the object containing information about the animation process.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NImageAnimationInfo AnimationInfo
		{
			get
			{
				return m_AnimationInfo;
			}
		}
		Rectangle INImageAnimationSurface.AnimationSurface
		{
			get
			{
                Rectangle items = this.ElementBounds;

				if (m_Flags[CollapseAnimation_Section])
				{
					Rectangle client = this.ClientRectangle;
					// Collapsing animates the area below the header at the current client height;
					// expanding animates it at the stored expanded height, because the control is
					// still short when the animation starts.
					return new Rectangle(items.Left, items.Bottom, items.Width, client.Height - items.Bottom);
				}
				else
				{
					return new Rectangle(items.Left, items.Bottom, items.Width, m_ExpandedSize.Height - items.Bottom);
				}
			}
		}
		Rectangle INImageAnimationSurface.SourceRect
		{
			get
			{
				Size size = m_AnimationSource.Size;
				return new Rectangle(0, 0, size.Width, size.Height);
			}
		}
		Image INImageAnimationSurface.AnimationImage
		{
			get
			{
				return m_AnimationSource;
			}
			set
			{
			}
		}
		void INImageAnimationSurface.OnAnimationStep(Image current, Rectangle dest, Rectangle src)
		{
			m_CurrentPaintImage = current;
			m_GDestRect = dest;
			m_GSrcRect = src;

			// The control height follows the bottom of the animated destination rectangle, giving
			// the slide effect.
			int height = dest.Bottom;

            Rectangle items = this.ElementBounds;
			if (m_Flags[CollapseAnimation_Section])
			{
				// While collapsing, the height never drops below the header bottom, so the header
				// stays visible through the last frames.
				height = Math.Max(items.Bottom, height);
			}
			else
			{
				// While expanding, the height is capped at the size saved before collapse, so a
				// step can never overshoot the expanded size.
				height = Math.Min(height, m_ExpandedSize.Height);
			}

			bool invalidate = this.Height == height;
			this.Height = height;
			// Assigning an unchanged Height raises no resize, so the frame is repainted
			// explicitly; when the height does change, OnSizeChanged repaints instead.
			if(invalidate)
				Invalidate(false);
		}
		void INImageAnimationSurface.OnAnimationEnded()
		{
			m_CurrentPaintImage = null;
			m_GDestRect = Rectangle.Empty;
			m_GSrcRect = Rectangle.Empty;

			// Save Expanding 
			bool bExpanding = m_Flags[ExpandAnimation_Section];

			// Unset flags
			m_Flags[m_iStateAnimating] = false;
			m_Flags[CollapseAnimation_Section] = false;
			m_Flags[ExpandAnimation_Section] = false;

			// Dispose the height template image
			if(m_AnimationSource != null)
			{
				m_AnimationSource.Dispose();
				m_AnimationSource = null;
			}

			// If expanding show all children
			if(bExpanding)
				SetChildrenVisibility(true, true);
			// If collapsing shrink to the header
			else
				this.Height = this.ElementBounds.Bottom;

			// Check if we have parent explorer bar
			NExplorerBar explorerBar = Parent as NExplorerBar;
			if(explorerBar != null)
			{
				explorerBar.LayoutExpanders();
				explorerBar.UpdateScrollBar();
				explorerBar.NotifyAnimationDone(this);
			}

			// Fire event
			EventHandler handler = Events[AnimationEndEvent] as EventHandler;
			if(handler != null)
				handler(this, EventArgs.Empty);
		}
		void INImageAnimationSurface.OnAnimationBroken()
		{
			((INImageAnimationSurface)this).OnAnimationEnded();
		}
		#endregion

		#region ISupportInitialize

		/// <summary>
		/// This method is used by the Designer and tools.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		public void BeginInit()
		{
			// While this flag is set, layout, repaint on property change and state changes are
			// deferred; State assignments are stored in m_PostponedState instead.
			m_Flags[AutoAnimate_Section] = true;
		}
		/// <summary>
		/// This method is used by the Designer and tools.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		public void EndInit()
		{
			m_Flags[AutoAnimate_Section] = false;
			PerformLayout_Control();

			
			// Nothing to replay when the postponed state matches the current one.
			if(m_PostponedState == m_State)
				return;

			// Animation is switched off only for this replay, so a state loaded during
			// initialization applies at once, and is then restored to the user's setting.
			bool bAnimate = Animate;
			m_Flags[CanAnimateSection] = false;

			OnStateChangeInit(m_PostponedState);

			m_Flags[CanAnimateSection] = bAnimate;
		}
		#endregion

		#region Events

		/// <summary>
		/// Raised when the value of the State property changes.
		/// </summary>
		public event EventHandler StateChanged
		{
			add
			{
				Events.AddHandler(StateChangedEvent, value);
			}
			remove
			{
				Events.RemoveHandler(StateChangedEvent, value);
			}
		}
		/// <summary>
		/// This event is raised when the animation begins. 
		/// When this event is raised the control is not changed visually.
		/// If you want to provide additional animation, this is the place to do it.
		/// </summary>
		public event EventHandler AnimationBegin
		{
			add
			{
				Events.AddHandler(AnimationBeginEvent, value);
			}
			remove
			{
				Events.RemoveHandler(AnimationBeginEvent, value);
			}
		}
		/// <summary>
		/// This event is raised when the animation ends.
		/// </summary>
		public event EventHandler AnimationEnd
		{
			add
			{
				Events.AddHandler(AnimationEndEvent, value);
			}
			remove
			{
				Events.RemoveHandler(AnimationEndEvent, value);
			}
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Gets the rectangle inside which the control items are layed out.
		/// </summary>
		public override Rectangle ElementBounds
		{
			get
			{
				Rectangle bounds = this.ClientRectangle;

				if(m_HeaderTextItem == null)
					return bounds;
                
				Size itemsPreffSize = m_HeaderTextItem.PrefferedSize;
				Size btnSize = m_HeaderImageSize;

				// A header image taller than the text item gets 2 extra pixels of room; for
				// example, a 20-high image over an 18-high item gives 22, pushing the header down
				// by 4.
				if(btnSize.Height > itemsPreffSize.Height)
					btnSize.Height += 2;
				// Without a header image the image size contributes nothing, so the header starts
				// at the client top.
				btnSize = m_HeaderImage == null ? Size.Empty : btnSize;
				int vert = Math.Max(0, btnSize.Height - itemsPreffSize.Height);

				bounds.Y += vert;
				bounds.Height = itemsPreffSize.Height;
				return bounds;
			}
		}
		/// <summary>
		/// Gets the region that the control uses to display its children,
		/// which is the client area below the header.
		/// </summary>
		public override Rectangle DisplayRectangle
		{
			get
			{
				Rectangle client = this.ClientRectangle;
				Rectangle elements = this.ElementBounds;
				// Children live below the header; the height is negative if the client is shorter
				// than the header bottom.
				return new Rectangle(client.Left, elements.Bottom, client.Width, client.Height - elements.Bottom);
			}
		}
		/// <summary>
		/// This is the method that is responsible for hiding the 
		/// content of the expander.
		/// </summary>
		protected virtual void PerformCollapse()
		{
			// A state change that arrives during an animation is ignored rather than queued.
			if (m_Flags[m_iStateAnimating])
				return;

			if(!CanAnimate())
			{
                Rectangle items = this.ElementBounds;
				Size size = this.Size;
				this.Size = new Size(size.Width, items.Bottom);
				return;
			}
			if (m_AnimationSource != null)
				m_AnimationSource.Dispose();

            Rectangle itemsBounds = this.ElementBounds;
			Rectangle invisibleArea = new Rectangle(0, itemsBounds.Bottom, 
				itemsBounds.Width, this.Height - itemsBounds.Bottom);

			// The content below the header is captured before the children are hidden, so the
			// animation has an image of what is disappearing.
			m_AnimationSource = NControlHelper.PrintClient(this, invisibleArea);

			SuspendLayout();
            m_Flags[SuspendLayout_Section] = true;
			// Updates are suspended so that hiding the children does not flash before the
			// animation draws the captured image.
			NControlHelper.BeginUpdate(this);

			SetChildrenVisibility(false, false);
			ResumeLayout(false);

			m_Flags[m_iStateAnimating] = true;
			m_Flags[CollapseAnimation_Section] = true;
			
			// Hide tells the animator to run the image out of view; expansion sets it to false.
			m_AnimationInfo.Hide = true;

			m_Flags[SuspendLayout_Section] = false;
            NControlHelper.EndUpdate(this, false);
			// Animate
			NImageAnimator.Instance.Animate(this);
		}
		/// <summary>
		/// This is the method that is responsible for showing the 
		/// content of the expander.
		/// </summary>
		protected virtual void PerformExpand()
		{
			if (m_Flags[m_iStateAnimating])
				return;

			if(!CanAnimate())
			{
				// Without animation, expanding restores the size saved by the last collapse and
				// shows the children at once.
				this.Size = m_ExpandedSize;
				SetChildrenVisibility(true, true);
				return;
			}

			// Dispose the height template image
			if(m_AnimationSource != null)
			{
				m_AnimationSource.Dispose();
				m_AnimationSource = null;
			}

			// create the height template image
			Create_Height_Template_Image();

			m_AnimationInfo.Hide = false;

			m_Flags[m_iStateAnimating] = true;
			m_Flags[ExpandAnimation_Section] = true;
			// Animate
			NImageAnimator.Instance.Animate(this);
		}
		/// <summary>
		/// Raises the StateChanged event.
		/// </summary>
		protected virtual void OnStateChanged(EventArgs e)
		{
			EventHandler handler = Events[StateChangedEvent] as EventHandler;
			if(handler != null)
                handler(this, e);
		}
		/// <summary>
		/// Checks if the control can animate.
		/// </summary>
		protected internal virtual bool CanAnimate()
		{
			if(!m_Flags[CanAnimateSection])
				return false;

			// Animation needs a parent, a created handle and a window visible on screen; otherwise
			// the state change is applied instantly.
			if(Parent == null)
				return false;

			if(!this.IsHandleCreated)
				return false;

			if(!NUser32.IsWindowVisible(this.Handle))
				return false;

			return m_AnimationInfo.Animatable;
		}
		/// <summary>
		/// Frees resources.
		/// </summary>
		protected override void PerformDispose(bool disposing)
		{
			base.PerformDispose(disposing);

			if(m_Renderer != null)
			{
				m_Renderer.Dispose();
				m_Renderer = null;
			}
			if(m_HeaderFont != null)
			{
				m_HeaderFont.Dispose();
				m_HeaderFont = null;
			}
			// This second renderer check never runs, because the first one already set m_Renderer
			// to null.
			if(m_Renderer != null)
			{
				m_Renderer.Dispose();
				m_Renderer = null;
			}
			if(m_AnimationSource != null)
			{
				m_AnimationSource.Dispose();
				m_AnimationSource = null;
			}

			if(m_Background != null)
			{
				m_Background.Dispose();
				m_Background = null;
			}
			if(m_HeaderBackground != null)
			{
				m_HeaderBackground.Dispose();
				m_HeaderBackground = null;
			}
		}
		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged (e);

			this.Invalidate(true);
		}
		/// <summary>
		/// Called when the user adds controls to the control.
		/// </summary>
		protected override void OnControlAdded(System.Windows.Forms.ControlEventArgs e)
		{
			base.OnControlAdded (e);

			// Apply the current palette
			NUIManager.ApplyPalette(e.Control, m_Palette, false);
		}
		/// <summary>
		/// Gets the default size of the control.
		/// </summary>
		protected override Size DefaultSize
		{
			get
			{
				return new Size(200, 200);
			}
		}
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			// While the header image stands in for the control, the whole client area is painted
			// from the snapshot and normal rendering is skipped.
			if(m_Flags[HideExpanderContent] && m_CurrentPaintImage != null)
			{
				e.Graphics.DrawImageUnscaled(m_CurrentPaintImage, this.ClientRectangle);
				return;
			}

			NExpanderRenderer renderer = this.Renderer;
			if(renderer == null)
			{
				base.OnPaintBackground(e);
				return;
			}

			Graphics graphics = e.Graphics;
			Rectangle clip = e.ClipRectangle;

			this.PaintTransparentBackground(graphics, clip);

			bool animating = m_Flags[m_iStateAnimating];

			// The current animation frame is drawn over the background before the renderer, and
			// the renderer is told not to draw content while animating.
			if(animating && m_CurrentPaintImage != null)
			{
				graphics.DrawImage(m_CurrentPaintImage, 
					m_GDestRect, 
					m_GSrcRect, 
					GraphicsUnit.Pixel);
			}

			renderer.Render(graphics, this, !animating);
		}
		#endregion

		#region Virtual UI
		internal void CreateVirtualUI()
		{
			m_HeaderTextItem = new NExpanderHeaderItem();
			m_HeaderTextItem.ExpanderWrapper = this;
			// The item is given only the image width with a height of 1, so the image affects the
			// header width but not its height; the header height comes from ElementBounds.
			m_HeaderTextItem.ImageSize = new Size(m_HeaderImageSize.Width, 1);

			this.Element = m_HeaderTextItem;
		}
		internal void PerformLayout_Control()
		{
			// Layout is skipped during initialization; EndInit calls this again once loading
			// finishes.
			if (m_Flags[AutoAnimate_Section])
				return;

			m_HeaderTextItem.Suspend();
			m_HeaderTextItem.Bounds = this.ElementBounds;
			this.PerformLayout(null, null);
			Invalidate(true);
			// The header item is resumed without its own repaint, because Invalidate above already
			// covers it.
			m_HeaderTextItem.Resume(false);
		}
		internal void OnStateChangeInit(ExpanderState state)
		{
			if(state == m_State)
				return;

			// A state change during an animation is dropped, and m_State remains unchanged.
			if (m_Flags[m_iStateAnimating])
				return;

			if (m_Flags[AutoAnimate_Section])
			{
				m_PostponedState = state;
				return;
			}

			// m_State is set before Expand or Collapse runs, so handlers called by those methods
			// already see the new state.
			m_State = state;

			switch(state)
			{
				case ExpanderState.Expanded:
					this.Expand();
					break;
				case ExpanderState.Collapsed:
					this.Collapse();
					break;
			}

			this.OnStateChanged(EventArgs.Empty);
		}
		internal void Collapse()
		{
			m_Flags[Collapsing_Section] = true;
			// The full size is remembered just before collapsing, so a later expand can restore
			// it.
			m_ExpandedSize = this.Size;
			NExplorerBar explorerBar = Parent as NExplorerBar;
			if(explorerBar != null)
			{
				explorerBar.AdjustExpandedWidth(this);
			}

			PerformCollapse();

			m_Flags[Collapsing_Section] = false;
		}
		internal void Expand()
		{
			m_Flags[Expanding_Section] = true;
			NExplorerBar explorerBar = Parent as NExplorerBar;
			if (explorerBar != null)
			{
				explorerBar.AdjustExpandedWidth(this);
			}

			PerformExpand();
			m_Flags[Expanding_Section] = false;
		}
		internal void SetChildrenVisibility(bool show, bool invalidate)
		{
			// The invalidate argument is not used here; callers have to repaint themselves.
			SuspendLayout();
			foreach(Control control in this.Controls)
			{
				control.Visible = show;
			}
			ResumeLayout(false);
		}
		internal void InvalidateBar()
		{
			this.Invalidate(this.ElementBounds, false);
		}
		internal void Create_Header_Image()
		{
			// The control is replaced by a snapshot of itself with the children hidden;
			// Restore_From_Header_Image undoes this, showing the children again only when
			// expanded.
			m_Flags[HideExpanderContent] = true;
			m_CurrentPaintImage = NControlHelper.PrintClient(this);
			NControlHelper.BeginUpdate(this);
			SetChildrenVisibility(false, false);
			NControlHelper.EndUpdate(this, false);
		}
		internal void Restore_From_Header_Image()
		{
			m_Flags[HideExpanderContent] = false;
			if(m_CurrentPaintImage != null)
			{
				m_CurrentPaintImage.Dispose();
				m_CurrentPaintImage = null;
			}
			NControlHelper.BeginUpdate(this);
			this.SetChildrenVisibility(m_State == ExpanderState.Expanded, true);
			NControlHelper.EndUpdate(this, true);
		}
		internal void UpdateBackColor()
		{
			Color color;

			if(m_Palette.IsXPThemeEnabled)
				color = NUxTheme.GetThemeColor(WindowClass.ExplorerExplorerBar, 5, 1, 3802);
			else
				color = m_Palette.m_ColorTable.TextControlBackground.Color;

			this.BackColor = color;
		}
		internal void Create_Height_Template_Image()
		{
			m_Flags[Paint_Image_Valid] = true;

			Control parent = this.Parent;
			// The parent's layout is suspended while this control is temporarily resized to full
			// height, so its siblings are not moved.
			parent.SuspendLayout();

			NControlHelper.BeginUpdate(this);

			SetChildrenVisibility(true, false);
			PerformLayout();
			
			// The stored height is kept but the width is refreshed, since the control may have
			// been resized while collapsed.
			m_ExpandedSize.Width = this.Width;

            Size current = Size;
            // The control is briefly set to its expanded size to capture the content it will
            // reveal, then set back to its collapsed size before the animation starts.
            Size = m_ExpandedSize;
            Rectangle items = this.ElementBounds;
            Rectangle visbileArea = new Rectangle(0, items.Bottom, items.Width,
                m_ExpandedSize.Height - items.Bottom);
            m_AnimationSource = NControlHelper.PrintClient(this, visbileArea);

            SetChildrenVisibility(false, false);

            Size = current;
            parent.ResumeLayout(false);
            NControlHelper.EndUpdate(this, false);
			m_Flags[Paint_Image_Valid] = false;
		}
		#endregion

		#region Event Handlers
		/// <summary>
		/// Event handler for palette change.
		/// </summary>
		protected virtual void OnPaletteChanged(NPalette Palette, PaletteChangeEventArgs e)
		{
			// Refresh if palette changed
			ApplyPalette(null);
		}
		/// <summary>
		/// An event handler for the different properties.
		/// </summary>
		private void OnObjectPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			if(m_Flags[AutoAnimate_Section])
				return;

			this.Invalidate(true);
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets/Sets the text of this control.
		/// </summary>
		public override string Text
		{
			get
			{
				return base.Text;
			}
			set
			{
				base.Text = value;
				if(m_HeaderTextItem != null)
					m_HeaderTextItem.Text = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether the control will perform animation when changing its state.
		/// </summary>
		[DefaultValue(true)]
		[Description("Gets or sets a value whether the control will perform animation when changing its state.")]
		public bool Animate
		{
			get
			{
				return m_Flags[CanAnimateSection];
			}
			set
			{
				m_Flags[CanAnimateSection] = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether the control will display a focused rectangle around 
		/// its header when focused.
		/// </summary>
		[DefaultValue(true)]
		[Description("Gets or sets a value whether the control will display a focused rectangle around its header when focused.")]
		public bool FocusRect
		{
			get
			{
				return m_Flags[FocusRect_Section];
			}
			set
			{
				if(m_Flags[FocusRect_Section] == value)
					return;

				m_Flags[FocusRect_Section] = value;

				this.Invalidate(this.ElementBounds);
			}
		}
		/// <summary>
		/// Gets a value indicating whether the control is inside animation loop.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Animating
		{
			get
			{
				return m_Flags[m_iStateAnimating];
			}
		}
		/// <summary>
		/// Gets a value indicating whether the control is inside the expand animation loop.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Expanding
		{
			get
			{
				return m_Flags[Expanding_Section];
			}
		}
		/// <summary>
		/// Gets a value indicating whether the control is inside the collapse animation loop.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Collapsing
		{
			get
			{
				return m_Flags[Collapsing_Section];
			}
		}
		/// <summary>
		/// Gets or sets a value whether a border will be drawn around the control.
		/// </summary>
		[DefaultValue(false)]
		[Description("Gets or sets a value whether a border will be drawn around the control.")]
		public bool DrawBorder
		{
			get
			{
				return m_Flags[DrawBorder_Section];
			}
			set
			{
				if(DrawBorder == value)
					return;

				m_Flags[DrawBorder_Section] = value;
				Invalidate(true);
			}
		}
		/// <summary>
		/// Gets or sets the renderer assigned to the control.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NExpanderRenderer Renderer
		{
			get
			{
				if(m_Renderer != null)
					return m_Renderer;
				
				NExpanderRenderer renderer = null;

				ColorScheme scheme = m_Palette.Scheme;

				if(scheme == ColorScheme.WindowsDefault)
				{
					if(m_Palette.IsXPThemeEnabled)
						renderer = NExpanderRenderer.StyleXPRenderer;
					else
						renderer = NExpanderRenderer.StyleClassicRenderer;
				}
				else
				{
					renderer = NExpanderRenderer.Default;
				}
				return renderer;
			}
			set
			{
				m_Renderer = value;
				this.Invalidate(true);
			}
		}
		/// <summary>
		/// Gets/Sets the font to be used by the header item.
		/// </summary>
		[Description("Gets or sets the font to be used by the header item.")]
		public Font HeaderFont
		{
			get
			{
				if(m_HeaderFont == null)
					return DEFAULT_HEADER_FONT;
				else
					return m_HeaderFont;
			}
			set
			{
				if(m_HeaderFont == value)
					return;

				m_HeaderFont = value;
				PerformLayout_Control();
			}
		}
		/// <summary>
		/// Gets or sets the image to be painted inside the header item.
		/// </summary>
		public Image HeaderImage
		{
			get
			{
				return m_HeaderImage;
			}
			set
			{
				if(m_HeaderImage == value)
					return;

				m_HeaderImage = value;

				// The header item only gets a 1x1 placeholder image, enough to reserve image space
				// in its layout.
				if(m_HeaderImage == null)
					m_HeaderTextItem.Image = null;
				else
					m_HeaderTextItem.Image = Template_Image;
				PerformLayout_Control();
			}
		}
		/// <summary>
		/// Gets or sets the Size of the header item image.
		/// </summary>
		public Size HeaderImageSize
		{
			get
			{
				return m_HeaderImageSize;
			}
			set
			{
				if(m_HeaderImageSize == value)
					return;

				// Each image dimension is clamped to at least 4 pixels.
				value.Width = Math.Max(4, value.Width);
				value.Height = Math.Max(4, value.Height);

				m_HeaderImageSize = value;
				m_HeaderTextItem.ImageSize = new Size(m_HeaderImageSize.Width, 1);
				PerformLayout_Control();
			}
		}
		/// <summary>
		/// Gets an object that contains properties for particular arrow image settings.
		/// </summary>
		[Description("Gets the object that contains the set of collapse/expand images displayed by the header item.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NExpanderArrowImageSet ArrowImageSet
		{
			get
			{
				return m_ArrowImageSetExpanded;
			}
		}
		/// <summary>
		/// Gets or sets the state of the expander.
		/// </summary>
		[Description("Gets or sets the current state of the expander.")]
		[DefaultValue(ExpanderState.Expanded)]
		public ExpanderState State
		{
			get
			{
				return m_State;
			}
			set
			{
				if(m_State == value)
					return;

				// In the designer the state is only stored, with no resize, animation or event.
				if(this.DesignMode)
				{
					m_State = value;
					return;
				}
                
				OnStateChangeInit(value);
			}
		}
		/// <summary>
		/// Gets or sets the segmented image used to render the background of the expander.
		/// </summary>
		[Description("Gets or sets the segmented image used to render the background of the expander.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NSegmentedImage Background
		{
			get
			{
				return m_Background;
			}
		}
		/// <summary>
		/// Gets or sets the segmented image used to render the header background 
		/// of the expander.
		/// </summary>
		[Description("Gets or sets the segmented image used to render the header background of the expander.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NSegmentedImage HeaderBackground
		{
			get
			{
				return m_HeaderBackground;
			}
		}
		/// <summary>
		/// Gets or sets the cursor to be used for the header of the expander.
		/// </summary>
		public Cursor HeaderCursor
		{
			get
			{
				return m_HeaderTextItem.Cursor;
			}
			set
			{
				m_HeaderTextItem.Cursor = value;
			}
		}
		#endregion

		#region Serialization support
		protected virtual bool ShouldSerializeHeaderFont()
		{
			return m_HeaderFont != null;
		}
		protected virtual bool ShouldSerializeHeaderImage()
		{
			return m_HeaderImage != null;
		}
		protected virtual bool ShouldSerializeArrowImageSet()
		{
			return NUISystem.ShouldSerializeObject(m_ArrowImageSetExpanded);
		}
		protected virtual bool ShouldSerializeHeaderImageSize()
		{
			return m_HeaderImageSize != new Size(16, 16);
		}
		protected virtual bool ShouldSerializeBackground()
		{
			return NUISystem.ShouldSerializeObject(m_Background);
		}
		protected virtual bool ShouldSerializeHeaderBackground()
		{
			return NUISystem.ShouldSerializeObject(m_HeaderBackground);
		}
		protected virtual bool ShouldSerializeHeaderCursor()
		{
			// Hand is treated as the default header cursor, so only other cursors are serialized.
			return this.HeaderCursor != Cursors.Hand;
		}
		protected virtual bool ShouldSerializeAnimationInfo()
		{
			if(!m_AnimationInfo.Fade)
				return true;

			if(!m_AnimationInfo.Slide)
				return true;

			// Anything other than the default of fade on, slide on, 10 steps and an interval of 10
			// is serialized.
			if(m_AnimationInfo.Steps != 10)
				return true;

			if(m_AnimationInfo.Interval != 10)
				return true;

			return false;
		}
		#endregion
	}

	#region NPaletteUITypeEditor

    internal class NPaletteUITypeEditor : System.Drawing.Design.UITypeEditor
	{
		public NPaletteUITypeEditor()
		{
		}
		public override object EditValue(ITypeDescriptorContext context, 
			IServiceProvider provider, 
			object value)
		{
			NPalette palette = (NPalette)value;
			// The component is marked changed only when the dialog is confirmed; the same palette
			// instance is always returned, edited in place.
			if(palette.ShowEditor() == DialogResult.OK)
				context.OnComponentChanged();
			return palette;
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}
	}
	#endregion
}
