using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.Dom;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Wrapper around the generic NTrackBarElement class that enables NTrackBarElement rendering and user interaction
	/// in the WinForms environment. Use this control as an alternative to the standard WinForms TrackBar, if you
	/// want more powerful positional UI system or specialized rendering.
	/// </summary>
	[ToolboxBitmap(typeof(Nevron.UI.WinForm.Controls.NTrackBar),
		 "Resources.ToolboxBitmaps.NTrackBar.bmp")]
	[DefaultProperty("Value")]
	[Designer(typeof(NTrackBarDesigner))]
	public class NTrackBar : NShadowDecorator
	{
		#region Constructors.
		/// <summary>
		/// Constructor.
		/// </summary>
		public NTrackBar()
		{
		}
		#endregion
		
		#region Overrides
		/// <summary>
		/// Gets whether the specified element is of appropriate type to be hosted by this host.
		/// </summary>
		/// <param name="element">Element that is to be tested for suitabillity.</param>
		/// <returns>
		/// True if the element is of appropriate type to be hosted by this host, false if not.
		/// </returns>
		public override bool CanHostElement(INUIElement element)
		{
			return element is NTrackBarElement;
		}

		/// <summary>
		/// Initializes the control with its default state.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			// Ensure cached widgets
			m_CacheOptions.LargeClientArea = false;
			m_CacheOptions.LargeWindowArea = false;

			// Force auto sizing
			m_bAutoSizeEnabled = true;

			// Create and initialize element
			m_TrackBarElement = new NTrackBarElement();
			// The handler is attached before the element is assigned, so property changes raised
			// during assignment are handled.
			m_TrackBarElement.PropertyChanged += new NPropertyChangedEventHandler(OnTrackBarElementPropertyChanged);
			// Lets a mouse press on the slider give it focus, so the arrow keys that follow reach
			// the control.
			m_TrackBarElement.FocusOnMouseDown = true;
			this.Element = m_TrackBarElement;
		}
		/// <summary>
		/// The element lies in the display rectangle, whose insets SetBoundsCore takes off the
		/// size it measures the element with and CalculatePreferredSize adds back.
		/// </summary>
		public override Rectangle ElementBounds
		{
			get
			{
				return DisplayRectangle;
			}
		}
		/// <summary>
		/// Gets the size of the control.
		/// </summary>
		protected override Size DefaultSize
		{
			get
			{
				return new Size(150, 40);
			}
		}
		/// <summary>
		/// Performs the work of setting the specified bounds of this control.
		/// </summary>
		/// <param name="x">The new Left property value of the control.</param>
		/// <param name="y">The new Top property value of the control.</param>
		/// <param name="width">The new Width property value of the control.</param>
		/// <param name="height">The new Height property value of the control.</param>
		/// <param name="specified">A bitwise combination of the BoundsSpecified values.</param>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			if (!ShouldAutoSize())
			{
				base.SetBoundsCore(x, y, width, height, specified);
				return;
			}

			// Ensure we have a reasonable size
			Rectangle rInsets = DisplayRectangle;
			// The incoming size includes the decorator's insets; they are removed here so the
			// element is measured on its own client area, then added back in
			// CalculatePreferredSize. Example: width 150 with 4-pixel insets on each side gives
			// 142 to the element.
			width -= rInsets.Left + (Width - rInsets.Right);
			height -= rInsets.Top + (Height - rInsets.Bottom);

			// Calculate preffered size
			Size prefSize = CalculatePreferredSize(new Size(width, height));

			// Restore auto size
			width = prefSize.Width;
			height = prefSize.Height;

			// Set real bounds
			base.SetBoundsCore(x, y, width, height, specified);
		}
		/// <summary>
		/// This method is invoked before the generic positional UI LayoutProperyChanged event is fired. By default this
		/// method performs auto size if needed. You can override this method to do additional processing.
		/// </summary>
		/// <param name="sender">The object which fired the event.</param>
		/// <param name="e">
		/// A DecoratorPaddingChangedEventArgs that contains the event data.
		/// </param>
		protected override void OnLayoutPropertyChanged(object sender, NPropertyChangedEventArgs e)
		{
			base.OnLayoutPropertyChanged(sender, e);

			// Auto size
			PerformAutoSize();
		}
		/// <summary>
		/// Overriden to draw the contained NTrackBarElement
		/// </summary>
		/// <param name="e"></param>
		protected override void OnPaint(PaintEventArgs e)
		{
			// Do not render hidden
			if (!m_TrackBarElement.Visible)
				return;

			// Get the renderer
			NTrackBarRenderer renderer = this.Renderer;
			if (renderer == null)
				return;

			// Init graphics
			Graphics g = e.Graphics;
			// The graphics state is applied before rendering so the renderer draws with this
			// control's settings.
			m_GraphicsOptions.Apply(g);
			renderer.Render(g, m_TrackBarElement, m_Palette);
		}
		/// <summary>
		/// Initializes the control widget palette's default colors. 
		/// </summary>
		protected override void InitDefaultColors()
		{
			base.InitDefaultColors ();
			// Both gradient colors are the same control color, so the default fill is a single
			// solid color.
			m_WidgetStateAppearances.DefaultColor1 = m_Palette.m_ColorTable.m_Control.Color;
			m_WidgetStateAppearances.DefaultColor2 = m_Palette.m_ColorTable.m_Control.Color;	
		}

		/// <summary>
		/// Finalizes the initialization of the component. Calls ApplyChanges() if the host is set and changes were made to the contained widgets.
		/// </summary>
		public override void EndInit()
		{
			base.EndInit();

			// Perform auto size
			PerformAutoSize();
		}

		/// <summary>
		/// This method is overriden to receive arrow keys.
		/// </summary>
		/// <param name="keyData">One of the Keys values that represents the key to test.</param>
		/// <returns>true if the specified key is a regular input key; otherwise, false.</returns>
		protected override bool IsInputKey(Keys keyData)
		{
			switch (keyData)
			{
				// Arrow keys are claimed as input keys; otherwise Windows Forms uses them to move
				// focus and the slider never receives them.
				case Keys.Left:
				case Keys.Up:
				case Keys.Right:
				case Keys.Down:
					return true;
			}

			return base.IsInputKey(keyData);
		}
		#endregion

		#region Auto Size
		/// <summary>
		/// Performs the work of an auto size
		/// </summary>
		protected virtual void PerformAutoSize()
		{
			// Check
			AutoSizeMask autoSizeMask = m_TrackBarElement.AutoSizeMask;
			if (autoSizeMask == AutoSizeMask.None || !m_TrackBarElement.Visible)
				return;

			// Compute auto size and apply it
			Size prefSize = CalculatePreferredSize(System.Drawing.Size.Empty);

			// Set size and suspend auto size
			m_bAutoSizeEnabled = false;
			// The flag is cleared around this call so the SetBoundsCore override passes the size
			// straight through instead of measuring again, then set back so later external resizes
			// are auto sized.
			this.SetBoundsCore(Left, Top, prefSize.Width, prefSize.Height, BoundsSpecified.Size);
			m_bAutoSizeEnabled = true;
		}
		/// <summary>
		/// Calculates the preferred size of the visual coponent
		/// </summary>
		protected virtual Size CalculatePreferredSize(Size proposed)
		{
			// Apply auto size
			if (!m_TrackBarElement.Visible)
				return proposed;

			// Apply auto size
			if (proposed != System.Drawing.Size.Empty)
				m_TrackBarElement.ProposedBounds = new Rectangle(Point.Empty, proposed);

			// Get preffered values
			Size prefSize = m_TrackBarElement.PrefferedSize;

			// Include
			Rectangle rInsets = DisplayRectangle;
			// Adds back the insets that SetBoundsCore removed, so the returned size covers the
			// whole control and not only the element.
			prefSize.Width += rInsets.Left + (Width - rInsets.Right);
			prefSize.Height += rInsets.Top + (Height - rInsets.Bottom);

			// Return
			return prefSize;
		}
		/// <summary>
		/// Gets whether the decorator should auto size on next perform layout call.
		/// </summary>
		/// <returns>Whether the decorator should auto size on next perform layout call.</returns>
		protected virtual bool ShouldAutoSize()
		{
			// Ignore
			if (m_InitCount != 0 || !m_bAutoSizeEnabled)
				return false;

			// Check
			AutoSizeMask autoSizeMask = m_TrackBarElement.AutoSizeMask;
			if (autoSizeMask == AutoSizeMask.None)
				return false;

			// Check visibility
			if (!m_TrackBarElement.Visible)
				return false;

			// Auto size
			return true;
		}
		#endregion

		#region Rendering
		/// <summary>
		/// Gets the default renderer used to draw this component. The default implementation
		/// provides a renderer according to the values in the palette.
		/// </summary>
		protected virtual NTrackBarRenderer DefaultRenderer
		{
			get
			{
				// Init
				NTrackBarRenderer renderer = null;

				// Assign
				ColorScheme colorScheme = m_Palette.m_Scheme;
				// Only the Windows default scheme follows the system theme, choosing the XP or the
				// classic renderer; every other scheme uses the default renderer.
				if (colorScheme == ColorScheme.WindowsDefault)
				{
					if (m_Palette.IsXPThemeEnabled)
					{
						renderer = NTrackBarRenderer.New_XPRenderer;
					}
					else
					{
						renderer = NTrackBarRenderer.Office2000Renderer;
					}
				}
				else
				{
					renderer = NTrackBarRenderer.Default;
				}

				return renderer;
			}
		}
		#endregion

		#region Event handlers
		/// <summary>
		/// TrackBarElement property changed handler
		/// </summary>
		private void OnTrackBarElementPropertyChanged(object sender, NPropertyChangedEventArgs e)
		{
			// Invalidate
			Invalidate(true);

			// Check
			if (m_InitCount != 0 || !m_bAutoSizeEnabled || m_TrackBarElement.AutoSizeMask == AutoSizeMask.None)
				return;

			// Perform swap
			if (e.PropId == 5011)
			{
				// For property id 5011 the current width and height are exchanged instead of being
				// measured, so a 150 x 40 control becomes 40 x 150.
				Size = new System.Drawing.Size(Height, Width);
				return;
			}

			// Check
			PerformAutoSize();
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets the generic NTrackBar UI element which is hosted on this control.
		/// </summary>
		[Description("Gets the generic NTrackBar UI element which is hosted on this control.")]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NTrackBarElement TrackBarElement
		{
			get
			{
				return m_TrackBarElement;
			}
		}
		/// <summary>
		/// Gets or sets the renderer used to paint this NTrackBar.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual NTrackBarRenderer Renderer
		{
			get
			{
				// A renderer set explicitly always takes precedence; with null, the renderer is
				// picked from the palette on every read, so it follows scheme changes.
				if (m_Renderer != null)
					return m_Renderer;

				return this.DefaultRenderer;
			}
			set
			{
				if (m_Renderer == value)
					return;

				m_Renderer = value;

				this.Invalidate(true);
			}
		}
		/// <summary>
		/// This method is called by the PropertyGrid to determine whether the TrackBarElement should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeTrackBarElement()
		{
			return NUISystem.ShouldSerializeObject(m_TrackBarElement);
		}
		#endregion

		#region Fields
		[NonSerialized]
		internal NTrackBarElement m_TrackBarElement;
		[NonSerialized]
		internal bool m_bAutoSizeEnabled;
		[NonSerialized]
		internal NTrackBarRenderer m_Renderer;
		// Which cached areas the hosted widget keeps.
		[NonSerialized]
		internal CacheOptions m_CacheOptions;
		// The colours the widget's default state starts from.
		[NonSerialized]
		internal StateAppearances m_WidgetStateAppearances;

		internal struct CacheOptions
		{
			internal bool LargeClientArea;
			internal bool LargeWindowArea;
		}

		internal struct StateAppearances
		{
			internal Color DefaultColor1;
			internal Color DefaultColor2;
		}
		#endregion
	}
}
