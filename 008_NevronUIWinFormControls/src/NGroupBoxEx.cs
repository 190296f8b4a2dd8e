/*
 * A group box built on NShadowDecorator that hosts a header panel, a second NShadowDecorator
 * carrying a GroupBoxElement, along its top edge. UpdatePanelBounds sizes and places that panel
 * from its preferred size, the padding and the outer stroke and shadow settings. It runs at
 * construction, on resize and whenever the element requests layout. Both the body render rectangle
 * and the display rectangle start part-way down the header. The header appearance properties
 * forward to the panel's own settings.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	[ToolboxBitmap(typeof(NGroupBoxEx), "Resources.ToolboxBitmaps.NGroupBoxEx.bmp")]
	[LicenseProvider(typeof(NLicenseProvider))]
	public class NGroupBoxEx : NShadowDecorator
	{
		#region Construction

		public NGroupBoxEx()
		{
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(ControlStyles.DoubleBuffer, true);
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);

			this.InitializeComponent();

			// set to default
			this.m_HeaderLeftPadding = 10;

			// The element must be attached before UpdatePanelBounds runs, because that method
			// reads m_Element.Visible.
			this.m_Element = new GroupBoxElement();
			this.m_PanelContainer.Element = this.m_Element;

			this.m_Element.LayoutRequested += new EventHandler(this.OnElementLayoutRequested);

			this.UpdatePanelBounds();
		}

		#endregion

		#region Overrides

		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged (e);
			
			// InitializeComponent sets Size before m_Element exists, and Dispose clears it later,
			// so resizes at those times skip the layout.
			if (this.m_Element != null)
				this.UpdatePanelBounds();
		}
		#endregion

		#region Public Properties

		public override Rectangle DisplayRectangle
		{
			get 
			{ 
				Rectangle rect = base.DisplayRectangle;

				// Child controls start half the header's height down, plus the header's vertical
				// shadow offset when that shadow is enabled. Example: height 20 and offset 3 give
				// 3 + 10 = 13 pixels. A negative total is clamped to zero.
				int titleOffset				= this.m_PanelContainer.ShadowSettings.m_Enabled	? this.m_PanelContainer.ShadowSettings.m_ShadowOffsetY : 0;
				int additionalRectHeight	= Math.Max(0, titleOffset + this.m_PanelContainer.Height / 2);

				rect.Offset(0, additionalRectHeight);
				rect.Height -= additionalRectHeight;

				return rect; 
			}
		}

		#endregion

		#region Implementation

		protected override Rectangle GetRenderRect()
		{
			Rectangle rect = base.GetRenderRect();

			int titleOffset				= this.m_PanelContainer.ShadowSettings.m_Enabled	? this.m_PanelContainer.ShadowSettings.m_ShadowOffsetY : 0;
			// The frame's top edge is (height - offset) / 2 down. Height 20 and offset 3 give 17 /
			// 2 = 8, so the frame runs through the header while children start lower, at 13.
			int additionalRectHeight	= Math.Max(0, (this.m_PanelContainer.Height - titleOffset) / 2);
			
			rect.Offset(0, additionalRectHeight);
			rect.Height -= additionalRectHeight;
			
			return rect;
		}

		protected override void Dispose( bool disposing )
		{
			if (this.m_Element != null)
			{
				// The element's Font is disposed only when the element contains the FontPropEntry
				// entry. This must happen before m_Element is cleared.
				if (this.m_Element.ContainsPropEntry(FontPropEntry))
					this.m_Element.Font.Dispose();

				this.m_Element = null;
			}

			base.Dispose(disposing);
		}

		internal void UpdatePanelBounds()
		{
			// A hidden header element hides the panel and leaves its bounds unchanged.
			if (!this.m_Element.Visible)
			{
				this.m_PanelContainer.Visible = false;
				return;
			}
			
			this.m_PanelContainer.Visible = true;

			Size prefSize	= this.m_PanelContainer.CalculatePreferredSize();
			// Available width is the control width minus the padding on both sides. It also loses
			// twice the rounding when the outer stroke is on, and the horizontal shadow offset
			// when the shadow is on. Example: 320 - 20 - 8 - 3 = 289 for padding 10, rounding 4
			// and shadow X 3. The panel then takes the smaller of that and its preferred width.
			int cx			= this.Width - 2 * this.m_HeaderLeftPadding;

			if (this.StrokeSettings.m_Enabled)
				cx -= (int)(2 * this.StrokeSettings.m_Rounding);

			if (this.ShadowSettings.m_Enabled)
				cx -= this.ShadowSettings.m_ShadowOffsetX;

			int width		= Math.Min(cx, prefSize.Width);
			int height		= prefSize.Height;
			int left		= this.m_HeaderLeftPadding;
			int top			= 0;

			if (this.ShadowSettings.m_Enabled)
			{
				// A negative shadow offset shifts the header right or down by its magnitude; for
				// example, an X offset of -3 moves it 3 pixels right.
				if (this.ShadowSettings.m_ShadowOffsetX < 0)
					left += -this.ShadowSettings.m_ShadowOffsetX;

				if (this.ShadowSettings.m_ShadowOffsetY < 0)
					top += - this.ShadowSettings.m_ShadowOffsetY;
			}
			
			// m_UpdatingDocks is true only while the panel's Bounds is being assigned from here.
			this.m_UpdatingDocks = true;

			// set bounds
			this.m_PanelContainer.Bounds = new Rectangle(left, top, width, height);
		
			this.m_UpdatingDocks = false;
		}
		
		/// <summary>
		/// The header is laid out again and the control repainted, because the body render
		/// rectangle depends on the header panel's height.
		/// </summary>
		private void OnElementLayoutRequested(object sender, EventArgs e)
		{
			this.UpdatePanelBounds();
			this.Invalidate();
		}

		#endregion

		#region Public Properties

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NFillInfo HeaderFillInfo
		{
			get
			{
				return this.m_PanelContainer.FillSettings;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NStrokeInfo HeaderStrokeInfo
		{
			get
			{
				return this.m_PanelContainer.StrokeSettings;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NShadowInfo HeaderShadowInfo
		{
			get
			{
				return this.m_PanelContainer.ShadowSettings;
			}
		}
		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NGraphicsOptions HeaderGraphicsOptions
		{
			get
			{
				return this.m_PanelContainer.m_GraphicsOptions;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		public NUIItem HeaderItem
		{
			get
			{
				return this.m_Element;
			}
		}

		#endregion
	
		#region ShouldSerialize & Reset Methods

		/// <summary>
		/// The designer pairs each ShouldSerializeX method with property X by name. Each header
		/// object is written only when NUISystem.ShouldSerializeObject reports it should be.
		/// </summary>
		private bool ShouldSerializeHeaderFillInfo()
		{
			return NUISystem.ShouldSerializeObject(this.m_PanelContainer.FillSettings);
		}

		private bool ShouldSerializeHeaderStrokeInfo()
		{
			return NUISystem.ShouldSerializeObject(this.m_PanelContainer.StrokeSettings);
		}

		private bool ShouldSerializeHeaderShadowInfo()
		{
			return NUISystem.ShouldSerializeObject(this.m_PanelContainer.ShadowSettings);
		}

		private bool ShouldSerializeHeaderGraphicsOptions()
		{
			return NUISystem.ShouldSerializeObject(this.m_PanelContainer.m_GraphicsOptions);
		}

		private bool ShouldSerializeHeaderItem()
		{
			return NUISystem.ShouldSerializeObject(this.m_Element);
		}
		#endregion

		#region Fields

		private const int FontPropEntry = 18;

		internal NShadowDecorator	m_PanelContainer;
		internal GroupBoxElement	m_Element;

		/// <summary>
		/// Horizontal inset of the header from both sides; set to 10 in the constructor.
		/// </summary>
		internal int				m_HeaderLeftPadding;
		internal bool				m_UpdatingDocks;

		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_PanelContainer = new NShadowDecorator();
			((System.ComponentModel.ISupportInitialize)(this.m_PanelContainer)).BeginInit();
			this.SuspendLayout();
			// 
			// m_HeaderContainer
			// 
			this.m_PanelContainer.BackColor			= System.Drawing.Color.Transparent;
			this.m_PanelContainer.Location			= new System.Drawing.Point(16, 0);
			this.m_PanelContainer.Name				= "m_HeaderContainer";
			this.m_PanelContainer.TabIndex			= 1;
			// 
			// NExtendedGroupBox
			// 
			this.Controls.Add(this.m_PanelContainer);
			this.Name = "NExtendedGroupBox";
			this.Size = new System.Drawing.Size(320, 240);
			((System.ComponentModel.ISupportInitialize)(this.m_PanelContainer)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
