using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.ComponentModel;

using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;
using Nevron.Utility;
using Nevron.Dom;


namespace Nevron.UI
{
	/// <summary>
	/// Base class for all classes that represent visible user element.
	/// </summary>
	public abstract class NVisualElement : NHitTestableElement, INVisualElement
	{
		#region Static Fields

		private static object		EventInvalidated = null;
		internal static int       InvalidateMargin = 2;

		#endregion


		#region Constructors

		/// <summary>
		/// Default constructor - initializes a new instance of the NVisualElement class.
		/// </summary>
		public NVisualElement()
		{
		}
		static NVisualElement()
		{
			EventInvalidated = new object();
		}

		#endregion
	
		#region Painting

		/// <summary>
		/// Background is painted before content, both between BeginPaint and EndPaint, which set up
		/// and clear the cached style the painters rely on.
		/// </summary>
		public virtual void Paint(NPaintContext context)
		{
			this.BeginPaint(context.Graphics);
				
			if (context.PaintBackground)
				this.PaintBackground(context);

			if (context.PaintContent)
				this.PaintContent(context);
			
			this.EndPaint();
		}

		#endregion		

		#region Public Properties
	
		/// <summary>
		/// Gets or sets the renderer object that is used to handle various aspecs of the visual appearance of this
		/// element on its theme, part state and part info.
		/// </summary>
		/// <value>An object that implements the <see cref="INUIRenderer"/> interface.</value>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual INUIRenderer		Renderer
		{
			get
			{
				if (m_CachedRenderer == null)
					m_CachedRenderer = this.CacheCurrentRenderer();

				return m_CachedRenderer;
			}
			set
			{                
				if (m_Renderer == value)
					return;

				m_Renderer = value;
				// The cached renderer is cleared so the next read of Renderer resolves the new
				// value, or falls back to the theme when set to null.
				m_CachedRenderer = null;
				this.Invalidate();
			}
		}

		#endregion		

		#region Invalidation

		/// <summary>
		/// Invalidates the whole element.
		/// </summary>
		public void Invalidate()
		{
			// Get the paint rectangle from the element
			Rectangle bounds = this.m_Bounds;
			
			// The invalidated area is grown by InvalidateMargin on every side, so a 10x10 element
			// at (5,5) invalidates (3,3) with size 14x14, covering drawing that spills just past
			// the bounds.
			bounds.Inflate(InvalidateMargin, InvalidateMargin);

			// Invalidate the specified bounds
			this.Invalidate(bounds);
		}
		/// <summary>
		/// Invalidates the specified rectangle.
		/// </summary>
		/// <param name="bounds">Rectangle, represented in the parent's coordinate system.</param>
		public void Invalidate(Rectangle bounds)
		{
			// Invalidation is skipped while this element or any ancestor is painting, and while
			// hidden, so painting never requests a repaint of itself.
			if (this.Painting || !this.Visible)
				return;

			this.InvalidateCore(bounds);
		}
		/// <summary>
		/// Refreshes the element. Refresh iplies a complete update of a element's up-to-date state.
		/// </summary>
		public virtual void Refresh()
		{
		}

		#endregion	

		#region Public Methods

	

		/// <summary>
		/// Gets ths current visual style of this element. If the element has a custom style, the custom
		/// style will be returned. Otherwise the style, applicable for the current state and context of 
		/// the element will be returned.
		/// </summary>
		/// <returns>
		/// A reference to the current visual <see cref="NUIStyle"/>.
		/// </returns>
		public virtual NUIStyle GetRenderStyle()
		{
			// Lookup order is the explicit style, then the style cached for the current paint,
			// then the current theme, then the manager's theme when the current one has no style
			// for this part state.
			if (m_Style != null)
				return m_Style;

			if (m_CachedStyle != null)
				return m_CachedStyle;

            if (m_CachedTheme == null)
                m_CachedTheme = this.CacheCurrentTheme();

            // With no current theme no style is returned, and PaintBackground then paints nothing
            // unless a renderer is set.
            if (m_CachedTheme == null)
                return null;
			
			NUIStyle style = m_CachedTheme.GetStyle(m_PartStateInfo);
			if (style != null)
				return style;

			// The whole theme can't provide with the default style, so use the default theme
			return NThemeManager.Instance.CurrentTheme.GetStyle(m_PartStateInfo);					
		}
		/// <summary>
		/// Gets the rectangle that encloses all stuff, painted by this element.
		/// </summary>
		/// <returns>The painting rectangle of this element, represented in client co-ordinates.</returns>
		public virtual Rectangle GetPaintRect()
		{
			return this.m_Bounds;
		}
		public virtual Rectangle GetShapePaintRect()
		{
			return this.m_Bounds;
		}
		/// <summary>
		/// Gets a bitmap representation of this element.
		/// </summary>
		/// <returns>A <see cref="Bitmap"/> object, containing an image of this element.</returns>
		public virtual Bitmap GetBitmap()
		{
			return this.GetBitmap(NPaintContext.Default);
		}
		/// <summary>
		/// Gets a bitmap representation of this element.
		/// </summary>
		/// <param name="context">A <see cref="NPaintContext"/>, specifying what aspects of the element to paint.</param>
		/// <returns>A <see cref="Bitmap"/> object, containing an image of this element.</returns>
		public virtual Bitmap GetBitmap(NPaintContext context)
		{
			// An empty width or height yields null rather than a bitmap, because a zero-sized
			// Bitmap cannot be created.
			if (this.m_Bounds.Width == 0 || this.m_Bounds.Height == 0)
				return null;

			// The bitmap is sized to the element and drawn at the origin, so the paint rectangle
			// is moved to (0,0) for the duration and restored afterwards; a 40x20 element at
			// (100,50) paints into a 40x20 bitmap at (0,0).
			Bitmap bitmap = new Bitmap(this.m_Bounds.Width, this.m_Bounds.Height, PixelFormat.Format32bppPArgb);

			Rectangle r = this.m_Bounds;
			this.m_Bounds = new Rectangle(0, 0, r.Width, r.Height);

			Graphics g = System.Drawing.Graphics.FromImage(bitmap);

			// Painting goes through a fresh context bound to the bitmap's Graphics; the passed
			// context only chooses whether background and content are drawn.
			NPaintContext cxt = NPaintContext.Default;
			cxt.Initialize(g);

			this.BeginPaint(g);
				
			if (context.PaintBackground)
				this.PaintBackground(cxt);

			if (context.PaintContent)
				this.PaintContent(cxt);
			
			this.EndPaint();

			cxt.Reset();
			g.Dispose();

			// The original rectangle must be put back, otherwise later painting, hit testing and
			// invalidation would use the bitmap's origin.
			this.m_Bounds = r;

			return bitmap;
		}

		#endregion		

		#region IVisualElementClass Members

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Painting
		{
			get
			{
				// An element counts as painting when its own flag is set or any visual ancestor is
				// painting.
				if (m_State[NElementStateMasks.m_iStatePainting])
					return true;

				// Ask for the parent painting state
				INVisualElement visParent = this.ParentNode as INVisualElement;
				if (visParent == null)
					return false;
				return visParent.Painting;
			}
		}
		[Description("Gets or sets a value whether this element is visible.")]
		public virtual bool Visible
		{
			get 
			{
                // Visible is true only when this element and every visual ancestor are visible.
                bool bVisible = m_State[NElementStateMasks.m_iStateVisible];
                if (!bVisible)
                    return false;
				INVisualElement visParent = this.ParentNode as INVisualElement;
				if (visParent == null)
					return bVisible;
				return visParent.Visible;
			}
            set
			{
                if (m_State[NElementStateMasks.m_iStateVisible] == value)
					return;

				NPropertyChangingEventArgs args = new NPropertyChangingEventArgs(PropertyNames.PropVisible, value);
				this.OnPropertyChanging(args);
				// A handler can cancel the change, and the value actually stored is the one left
				// in the arguments, which a handler may have replaced.
				if (args.Cancel)
					return;

                bool bVisible = (bool)args.NewValue;
                m_State[NElementStateMasks.m_iStateVisible] = bVisible;

				this.OnVisibleChanged(EventArgs.Empty);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropVisible, PropertyConstants.Visible));
            }
        }
		[Description("Gets or sets a value indicating whether the element will automatically invalidate itself when resized.")]
		public virtual bool InvalidateOnResize
		{
			get 
			{
				return m_State[NElementStateMasks.m_iStateInvalidateOnResize];
			}
			set 
			{
				m_State[NElementStateMasks.m_iStateInvalidateOnResize] = value;
			}
		}
		[Description("Gets or sets a value indicating whether the element will automatically invalidate itself when its location is changed.")]
		public virtual bool InvalidateOnLocationChanged
		{
			get 
			{
				return m_State[NElementStateMasks.m_iStateInvalidateOnLocationChanged];
			}
			set 
			{
				m_State[NElementStateMasks.m_iStateInvalidateOnLocationChanged] = value;
			}
		}
		public event EventHandler Invalidated
		{
			add 
			{
				Events.AddHandler(EventInvalidated, value);
			}
			remove 
			{
				Events.RemoveHandler(EventInvalidated, value);
			}
		}


		#endregion

		#region ITheme Members

		/// <summary>
		/// Gets or sets the theme this element uses.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual INTheme Theme
		{
			get 
			{
				return m_Theme;
			}
			set 
			{
				if (m_Theme == value)
					return;

				m_Theme = value;
				this.OnThemeChanged(EventArgs.Empty);
				this.Invalidate();
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual INTheme CurrentTheme
		{
			get 
			{
				if (m_CachedTheme == null)
					m_CachedTheme = this.CacheCurrentTheme();
				return m_CachedTheme;
			}
        }
		[Description("Gets or sets a value whether to ask the parent element for its theme or not.")]
		public bool ComposeTheme
		{
			get 
			{
				return m_State[NElementStateMasks.m_iStateComposeTheme];
			}
			set 
			{
				if (m_State[NElementStateMasks.m_iStateComposeTheme] == value)
					return;

				m_State[NElementStateMasks.m_iStateComposeTheme] = value;
				this.Invalidate();
			}
		}
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual NPartStateInfo PartStateInfo
		{
			get 
			{
				return m_PartStateInfo;
			}
			set 
			{
				if (m_PartStateInfo == value)
					return;

				m_PartStateInfo = value;
				this.Invalidate();
			}
		}
		public virtual void SetState(int stateId)
		{
			// Only the state id changes here; the part state info is updated in place and
			// invalidated when it differs.
			if (m_PartStateInfo.StateId == stateId)
				return;

			m_PartStateInfo.StateId = stateId;
			this.Invalidate();
		}

		public virtual void OnThemeChanged(EventArgs e)
		{
			m_CachedTheme = null;
			this.m_CachedRenderer = null;
			
			this.Invalidate();
		}

		#endregion

		#region INThemable implementation

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NUIStyle Style
		{
			get 
			{
				return m_Style;
			}
			set 
			{
				if (value == m_Style)
					return;

				NPropertyChangingEventArgs args = new NPropertyChangingEventArgs(PropertyNames.PropStyle, value);
				this.OnPropertyChanging(args);
				if (args.Cancel)
					return;

				// The outgoing style is detached from this element before the new one is attached,
				// so a style keeps a reference to one owner only.
				if (m_Style != null)
					m_Style.UpdateReferences(null);

				m_Style = (NUIStyle)args.NewValue;

				if (m_Style != null)
					m_Style.UpdateReferences(this);

				// Theme and renderer caches are cleared because the chosen renderer and theme may
				// depend on the style.
				m_CachedTheme = null;
				this.m_CachedRenderer = null;

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropStyle, PropertyConstants.Style));
			}
		}
		NUIStyle INThemable.CachedStyle
		{
			get 
			{
				return m_CachedStyle;
			}
		}

		#endregion

		#region IPartIndicator Members
	
		/// <summary>
		/// Computes and updates the element's part state and the result part indicator.
		/// </summary>
		public virtual void UpdatePartStateInfo()
		{
			this.Invalidate();
		}

		#endregion

		#region Overridden IAttributeContainer Members

		public override string GetAttributeName(INAttribute attribute)
		{
			if (attribute == m_Style)
				return "Style";
			
			return base.GetAttributeName (attribute);
		}
		public override void OnAttributePropertyChanged(string attributeFullName, string propertyName)
		{
			base.OnAttributePropertyChanged (attributeFullName, propertyName);

			m_CachedTheme = null;
			this.m_CachedRenderer = null;
		}

		#endregion

		#region Hit Testing

		public override bool HitTest(Point pt, NHitTestContext context)
		{
			if (!this.Visible)
				return false;

			return base.HitTest (pt, context);
		}
		public override bool HitTest(Rectangle bounds, NHitTestContext context)
		{
			if (!this.Visible)
				return false;

			return base.HitTest (bounds, context);
		}

		#endregion

		#region Public Size Properties

		[Browsable(false)]
		public override Size PrefferedSize
		{
			get 
			{
				if (!this.Visible)
					return Size.Empty;
				return base.PrefferedSize;
			}
		}

		#endregion

		#region Protected Virtual Metods
		
		protected virtual void OnVisibleChanged(EventArgs e)
		{
		}
		/// <summary>
		/// Gets the active theme of this element.
		/// Theme is taken by first looking for overriden Theme property, then by 
		/// checking the ComposeTheme property and finally by taking the Global Theme from the NThemeManager.
		/// </summary>
		protected virtual INTheme CacheCurrentTheme()
		{				
			// An explicit theme wins; with ComposeTheme off the manager's theme is used; with it
			// on the parent's current theme is used, and null is returned when there is no
			// themable parent.
			if (m_Theme != null)
				return m_Theme;
			
			if (!m_State[NElementStateMasks.m_iStateComposeTheme])
				return NThemeManager.Instance.CurrentTheme;

			// Get the theme from the parent element
			INThemable parent = this.ParentNode as INThemable;
			if (parent != null)
				return parent.CurrentTheme;
			
			return null;
		}
		/// <summary>
		/// Gets the renderer that will be used during the paint of this object.
		/// </summary>
		protected virtual INUIRenderer	CacheCurrentRenderer()
		{
			// Renderer lookup order is the explicit renderer, the current theme's renderer for the
			// class id, the manager theme's renderer, then NTheme.DefaultRenderer, so the result
			// is never null unless that default is.
			if (m_Renderer != null)
				return m_Renderer;

            if (m_CachedTheme == null)
                m_CachedTheme = CacheCurrentTheme();

            INUIRenderer renderer;
            if (m_CachedTheme != null)
            {
                renderer = m_CachedTheme.GetRenderer(this.m_PartStateInfo.ClassId);
                if (renderer != null)
                    return renderer;
            }

            renderer = NThemeManager.Instance.CurrentTheme.GetRenderer(this.m_PartStateInfo.ClassId);
            if (renderer != null)
                return renderer;
			
			return NTheme.DefaultRenderer;
		}

		#endregion
	
		#region Protected Virtual Methods

		/// <summary>
		/// Called when painting begins. 
		/// Use this method to initialize GDI+ drawing objects which will be used by this element.
		/// </summary>
        protected virtual void BeginPaint(Graphics g)
        {
            // The painting flag is set first so invalidations raised while caches are rebuilt are
            // ignored.
            m_State[NElementStateMasks.m_iStatePainting] = true;

            this.UpdateCache(g);

            // Graphics options are applied only when a style was resolved for this paint.
            if (this.m_CachedStyle == null)
                return;

            NGraphicsOptions options = this.m_CachedStyle.GraphicsOptions;
            if (options != null)
                options.Apply(g);
        }
		/// <summary>
		/// Called when painting ends.
		/// Use this method to dispose GDI+ drawing objects which were used by this element.
		/// </summary>
		protected virtual void EndPaint()
        {
            m_State[NElementStateMasks.m_iStatePainting] = false;
			// The cached style lives only for one paint pass, so the next paint resolves it again
			// from the current state.
			m_CachedStyle = null;
		}

		/// <summary>
		/// Updates the cached style.
		/// </summary>
		protected virtual void UpdateCache(Graphics g)
		{
            if (!m_State[NElementStateMasks.m_iStateCachedThemeValid])
                m_CachedTheme = CacheCurrentTheme();
            if (!m_State[NElementStateMasks.m_iStateCachedRendererValid])
                m_CachedRenderer = CacheCurrentRenderer();

            m_CachedStyle = GetRenderStyle();			
		}
		/// <summary>
		/// Clears the cached theme, renderer and the cached style.
		/// </summary>
        protected virtual void ResetCache()
        {
            // Clearing the valid flags makes the next UpdateCache rebuild theme and renderer
            // instead of reusing them.
            m_State[NElementStateMasks.m_iStateCachedThemeValid] = false;
            m_State[NElementStateMasks.m_iStateCachedRendererValid] = false;
            m_CachedTheme = null;
            m_CachedRenderer = null;
            m_CachedStyle = null;
        }

        protected virtual void PaintBackground(NPaintContext context)
        {
            // A renderer, when present, paints the background entirely; the style's shape is used
            // only without one, and a rectangle stands in for a missing shape.
            if (m_CachedRenderer != null)
            {
                m_CachedRenderer.Render(context, this);
                return;
            }

            if (m_CachedStyle == null)
                return;

            IN2DShape shape = m_CachedStyle.Shape;
            if (shape == null)
            {
                shape = PredefinedShapes.GetShape((int)PredefinedShapes.Shapes.Rectangle);
            }

            shape.Paint(NGdiCache.Device, new NRectangleF(this.m_Bounds));
        }
        protected virtual void PaintContent(NPaintContext context)
        {
        }

		/// <summary>
		/// Invalidates the specified rectangle.
		/// </summary>
		/// <param name="bounds">A rectangle in client co-ordinates, specifying the area to be invalidated.</param>
		protected virtual void InvalidateCore(Rectangle bounds)
		{
		}

		protected virtual bool IsRefreshProperty(int propId)
		{
			return false;
		}

		/// <summary>
		/// Initializes the fields contained in this class to their default values.
		/// </summary>
		protected override void InitializeDefault()
		{
			// Default initialization of all of our fields
			base.InitializeDefault();

            m_State[NElementStateMasks.m_iStateVisible] = true;
            m_State[NElementStateMasks.m_iStateInvalidateOnLocationChanged] = false;
			m_State[NElementStateMasks.m_iStateInvalidateOnResize] = false;

			m_Style = null;
			m_Renderer = null;
			m_Theme = null;
			m_PartStateInfo = NPartStateInfo.Empty;
		}

		protected internal override void OnParentPropertyChanged(INNode sender, NPropertyChangedEventArgs e)
		{
			base.OnParentPropertyChanged (sender, e);

			// Only a parent Theme change matters here, since a composed theme and its renderer are
			// derived from the parent.
			if (e.PropName != "Theme")
				return;

			m_CachedTheme = null;
			this.m_CachedRenderer = null;
		}

		protected override void OnLocationChanged(EventArgs e)
		{
			base.OnLocationChanged (e);

			if (!m_State[NElementStateMasks.m_iStateInvalidateOnLocationChanged])
				return;
				
			// Invalidate only the old client rect
			this.Invalidate(this.m_NonClampedBounds);
			
			// Invalidate the new client rectangle
			this.Invalidate(this.m_Bounds);
		}
		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);

			if (!m_State[NElementStateMasks.m_iStateInvalidateOnResize])
				return;

			// The old rectangle needs its own invalidation only when the new rectangle does not
			// contain it, that is when the element shrank or moved.
			if (!this.m_Bounds.Contains(this.m_NonClampedBounds))
			{
				// Invalidate only the old client rect
				this.Invalidate(this.m_NonClampedBounds);
			}
			
			// Invalidate the new client rectangle
			this.Invalidate(this.m_Bounds);
		}

		protected override void OnPropertyChanged (NPropertyChangedEventArgs e)
		{
			base.OnPropertyChanged (e);
			if (this.IsRefreshProperty(e.PropId))
				this.Invalidate();
		}

		#endregion

		#region Serialization

		protected virtual bool ShouldSerializeVisible()
		{
			// Visible is written only when false, which is the non-default value set in
			// InitializeDefault.
			return !m_State[NElementStateMasks.m_iStateVisible];
		}
		protected virtual bool ShouldSerializeComposeTheme()
		{
			return m_State[NElementStateMasks.m_iStateComposeTheme];
		}
		protected virtual bool ShouldSerializeInvalidateOnResize()
		{
			return m_State[NElementStateMasks.m_iStateInvalidateOnResize];
		}
		protected virtual bool ShouldSerializeInvalidateOnLocationChanged()
		{
			return m_State[NElementStateMasks.m_iStateInvalidateOnLocationChanged];
		}

		#endregion

		
		#region Private Fields

		internal NPartStateInfo	m_PartStateInfo;
		internal INTheme					m_Theme;
		
		internal NUIStyle					m_Style;
		[NonSerialized]
		internal INUIRenderer			m_Renderer;
		[NonSerialized]
		internal INUIRenderer			m_CachedRenderer;

		[NonSerialized]
		protected INTheme					m_CachedTheme;
		[NonSerialized]
		protected NUIStyle					m_CachedStyle;

		
		#endregion
	}

	#region NKeyboardInputElement

	/// <summary>
	/// Base class for all visual elements, that intercept keyboard input.
	/// </summary>
	public abstract class NKeyboardInputElement : NVisualElement, INKeyboardInputElement
	{
		#region Constructors

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NKeyboardInputElement()
		{
		}

		#endregion

		#region INKeyboardInputElement Members

		void INKeyboardInputElement.OnKeyDown(System.Windows.Forms.KeyEventArgs e)
		{
			if (!this.CanInterceptKeyboardInput())
				return;

			this.ProcessKeyDown(e);
		}
		void INKeyboardInputElement.OnKeyPress(System.Windows.Forms.KeyPressEventArgs e)
		{
			if (!this.CanInterceptKeyboardInput())
				return;

			this.ProcessKeyPress(e);
		}
		void INKeyboardInputElement.OnKeyUp(System.Windows.Forms.KeyEventArgs e)
		{
			if (!this.CanInterceptKeyboardInput())
				return;

			this.ProcessKeyUp(e);
		}

		bool INKeyboardInputElement.ProcessMnemonic(char key)
		{
			if (!this.CanInterceptKeyboardInput())
				return false;

            // Mnemonics are handled only when keyboard input is enabled and UseMnemonic is on.
            if (!m_State[NElementStateMasks.m_iStateUseMnemonic])
				return false;

			return this.ProcessMnemonicCore(key);
		}
		bool INKeyboardInputElement.PreviewKeys(System.Windows.Forms.Keys keys, ref System.Windows.Forms.Message m)
		{
			if (!this.CanInterceptKeyboardInput())
				return false;

			return this.PreviewKeysCore(keys, ref m);
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Sets focus to this element.
		/// </summary>
		/// <returns><B>true</B> if the element got the focus, <B>false</B> otherwise.</returns>
		public bool Focus()
		{
			if (!this.CanInterceptKeyboardInput())
				return false;

            return this.FocusCore();			
		}
		/// <summary>
		/// Detaches focus from this element.
		/// </summary>
		public void KillFocus()
		{
            m_State[NElementStateMasks.m_iStateFocused] = false;
			this.OnLostFocus(EventArgs.Empty);
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// Gets if the element is currently focused.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool IsFocused
		{
			get 
			{
                return m_State[NElementStateMasks.m_iStateFocused];
			}
        }
		/// <summary>
		/// Gets if the element can be focused.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool CanFocus
		{
			get 
			{
                return this.GetCanFocus();
			}
        }
		/// <summary>
		/// Gets or sets a value whether the element will check mnemonics.
		/// </summary>
		[Description("Gets or sets a value whether the element will check mnemonics.")]
		public virtual bool UseMnemonic
		{
			get 
			{
                return m_State[NElementStateMasks.m_iStateUseMnemonic];
			}
			set 
			{
                if (m_State[NElementStateMasks.m_iStateUseMnemonic] == value)
					return;

                m_State[NElementStateMasks.m_iStateUseMnemonic] = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether the element allows receiving focus.
		/// </summary>
		[Description("Gets or sets a value whether the element allows receiving focus.")]
		public virtual bool AllowFocus
		{
			get 
			{
                return m_State[NElementStateMasks.m_iStateAllowFocus];
			}
			set 
			{
                if (m_State[NElementStateMasks.m_iStateAllowFocus] == value)
					return;

                m_State[NElementStateMasks.m_iStateAllowFocus] = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether keyboard input is enabled for this element.
		/// </summary>
		[Description("Gets or sets a value whether keyboard input is enabled for this element.")]
		public virtual bool KeyboardInputEnabled
		{
			get 
			{
                return m_State[NElementStateMasks.m_iStateKeyboardInputEnabled];
			}
			set 
			{
                if (m_State[NElementStateMasks.m_iStateKeyboardInputEnabled] == value)
					return;

                m_State[NElementStateMasks.m_iStateKeyboardInputEnabled] = value;
			}
		}			

		#endregion

		#region Focus Event Invocators

		public virtual void OnGotFocus(EventArgs e)
		{
			NElementManager.m_FocusedElement = this;
			this.Invalidate();
		}
		public virtual void OnLostFocus(EventArgs e)
		{
			// The manager's focused element is cleared only when it is still this element, so a
			// newer holder is not removed.
			if (NElementManager.FocusedElement == this)
				NElementManager.m_FocusedElement = null;
			this.Invalidate();
		}

		#endregion
		
		#region Protected Virtual Methods

		protected virtual bool GetCanFocus()
		{
			return false;
		}
		/// <summary>
		/// The focused flag is set before the previous holder loses focus, and any exception leaves
		/// the method returning false without undoing the flag.
		/// </summary>
		protected virtual bool FocusCore()
		{
			try
			{
                m_State[NElementStateMasks.m_iStateFocused] = true;

				// Kill the focuse of the control at present holding it
				INKeyboardInputElement focusedElement = NElementManager.FocusedElement;
				// The element currently recorded by the manager is told to lose focus unless it is
				// this element, so only one element holds it.
				if (focusedElement != this && focusedElement != null)
					focusedElement.KillFocus();

				this.OnGotFocus(EventArgs.Empty);

				return true;
			}
			catch
			{
				return false;
			}
		}

        protected virtual void ProcessKeyDown(System.Windows.Forms.KeyEventArgs e)
        {
        }
        protected virtual void ProcessKeyPress(System.Windows.Forms.KeyPressEventArgs e)
        {
        }
        protected virtual void ProcessKeyUp(System.Windows.Forms.KeyEventArgs e)
		{
		}
        protected virtual bool PreviewKeysCore(System.Windows.Forms.Keys keys, ref System.Windows.Forms.Message m)
        {
            return false;
        }

        protected virtual bool ProcessMnemonicCore(char key)
        {
            return false;
        }

		/// <summary>
		/// Every keyboard entry point, including Focus, is gated by this check, so disabling
		/// keyboard input also blocks focusing.
		/// </summary>
		protected virtual bool CanInterceptKeyboardInput()
		{
            return m_State[NElementStateMasks.m_iStateKeyboardInputEnabled];
		}

		protected override void InitializeDefault()
		{
			base.InitializeDefault ();

            m_State[NElementStateMasks.m_iStateAllowFocus] = true;
            m_State[NElementStateMasks.m_iStateKeyboardInputEnabled] = true;
            m_State[NElementStateMasks.m_iStateFocused] = false;
            m_State[NElementStateMasks.m_iStateUseMnemonic] = true;
		}

		#endregion

		#region Serialization

		/// <summary>
		/// These flags default to true, so they are serialized only when turned off.
		/// </summary>
		protected virtual bool ShouldSerializeUseMnemonic()
		{
            return !m_State[NElementStateMasks.m_iStateUseMnemonic];
		}
		protected virtual bool ShouldSerializeAllowFocus()
		{
            return !m_State[NElementStateMasks.m_iStateAllowFocus];
		}
		protected virtual bool ShouldSerializeKeyboardInputEnabled()
		{
            return !m_State[NElementStateMasks.m_iStateKeyboardInputEnabled];
		}

		#endregion
	}

	#endregion NKeyboardInputElement
}
