/*
 * Lets the user pick a color on four tabs (a standard pane, sorted web and system color lists, and
 * a custom tab with a hue/saturation pool, luminance bar, RGB bars, RGB text boxes and an HTML
 * box), with an optional alpha scroll bar below them. Each editor's change handler writes the
 * shared m_Color and then pushes it back to the other editors through Update, UpdateTB and
 * UpdateLP, raising ColorChanged. The shared counter m_LockUpdate stops that push from echoing
 * back: handlers return at once while it is non-zero. Most handlers are hooked in OnLoad, but the
 * HTML box and alpha scroll bar are wired in InitializeComponent.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// User control whose Color property holds the picked color, kept in sync across every tab and
	/// editor.
	/// </summary>
	[ToolboxBitmapAttribute(typeof(NColorPicker), "Resources.ToolboxBitmaps.NColorPicker.bmp")]
	[DesignerAttribute(typeof(NColorPickerDesigner))]
	[LicenseProvider(typeof(NUILicenseProvider))]
	public class NColorPicker : System.Windows.Forms.UserControl
	{
		private System.ComponentModel.Container			components = null;
		internal NTabControl							ctTab;
		internal NTabPage								htmlTab;
		internal NTabPage								webTab;
		internal NTabPage								sysTab;
		internal NTabPage								customTab;

		#region Color Palette

		internal NColorPane								colorPane;
		private NColorListBox							webList;
		private NLuminanceBar							luminanceBar;
		private NColorPool								colorPool;
		private NColorListBox							sysList;

		#endregion

		#region Color Bars And Text Boxes

		private System.Windows.Forms.Label				label1;
		private NTextBox								textRed;
		private NTextBox								textGreen;
		private System.Windows.Forms.Label				label2;
		private System.Windows.Forms.Label				label3;
		private NTextBox								textBlue;
		private NColorBar								colorBarRed;
		private NColorBar								colorBarGreen;
		private NColorBar								colorBarBlue;
		#endregion

		/// <summary>
		/// Working color that every editor reads from and writes to; alpha comes from
		/// transparencyScroll whenever CanEditAlpha is true.
		/// </summary>
		private Color									m_Color = Color.Empty;
		/// <summary>
		/// Holds the picked color only when it is a known (named or system) color, so the Color
		/// getter can return it with its name; Color.Empty otherwise.
		/// </summary>
		private System.Drawing.Color					m_SetColor;
		/// <summary>
		/// Re-entrancy counter; each handler returns when it is non-zero, and every increment in
		/// this class is paired with a decrement.
		/// </summary>
		internal int                                    m_LockUpdate;

		private NTextBox								htmlTextBox;
		private System.Windows.Forms.Label				label6;
		private System.Windows.Forms.Panel				HtmlPanel;
		private System.Windows.Forms.Panel				ColorPanel;
		private System.Windows.Forms.Panel				ColorTextPanel;
		private System.Windows.Forms.Panel				ColorBarPanel;
		private System.Windows.Forms.Panel				LuminancePanel;
		private System.Windows.Forms.Panel				ColorPoolPanel;
		private NGroupBox								transparencyGroupBox;
		private NHScrollBar								transparencyScroll;
		private System.Windows.Forms.Panel				transparencyPanel;

		#region Properties

		/// <summary>
		/// Getter is true when no update is in progress (counter zero); setting true increments and
		/// false decrements, so sets must come in pairs.
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public virtual bool LockUpdate
		{
			get
			{
				return this.m_LockUpdate == 0;
			}
			set
			{
				this.m_LockUpdate += value == false ? -1 : 1;
			}
		}
		/// <summary>
		/// Prefers m_SetColor so a known color such as a system color comes back as that known
		/// color, not as bare ARGB; the setter goes through SetColor.
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public virtual System.Drawing.Color Color
		{
			get
			{
				if (m_SetColor != System.Drawing.Color.Empty)
				{
					return m_SetColor;
				}

				return m_Color;
			}
			set
			{
				SetColor(value);
			}
		}
		/// <summary>
		/// Tied to the alpha panel's visibility; toggling it grows or shrinks the control by the
		/// panel height (48 as designed, so 352 becomes 304) so the tabs keep their size.
		/// </summary>
		[
		Category("Nevron.ColorPicker"),
		Description("Gets or sets a value whether the color picker has a scroll to edit alpha value."),
		DefaultValue(true)
		]
		public virtual bool CanEditAlpha
		{
			get
			{
				return transparencyPanel.Visible;
			}
			set
			{
				if (transparencyPanel.Visible == value)
					return;

				int height = transparencyPanel.Height;
				transparencyPanel.Visible = value;

				// Resize the control
				if(value)
					Height += height;
				else
					Height -= height;
			}
		}

		#region Color Pane
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Category("Nevron.ColorPicker"),
		Description("Obtains the color pane associated with this color picker.")
		]
		public NColorPane ColorPane
		{
			get
			{
				return colorPane;
			}
		}

		#endregion

#endregion

		#region Hidden Properties
		[
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)
		]
		public new System.Drawing.Color BackColor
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
        /// Returning false keeps the designer from serializing the hidden BackColor.
        /// </summary>
        [
        NObfuscatorVisible(false)
        ]
		private bool ShouldSerializeBackColor()
		{
			return false;
		}
		[
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)
		]
		public new System.Drawing.Color ForeColor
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
        [
        NObfuscatorVisible(false)
        ]
		private bool ShouldSerializeForeColor()
		{
			return false;
		}
		#endregion

		/// <summary>
		/// The license is checked before any child control exists; change handlers are not attached
		/// until OnLoad.
		/// </summary>
		public NColorPicker()
		{
			NUIManager.ValidateLicense(this.GetType(),EditionType.Pro);

			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			colorPane.BackgroundType = BackgroundType.Transparent;
			m_LockUpdate = 0;
			webList.Sorted = true;
			sysList.Sorted = true;
			webList.PopulateWebColors();
			sysList.PopulateSystemColors();
			m_SetColor = System.Drawing.Color.Empty;
			colorPane.BackgroundType = BackgroundType.Transparent;

			this.ctTab.DrawThemeBackground = false;
		}
				
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}

				UnregisterColorProvider();
			}
			base.Dispose( disposing );


		}

		/// <summary>
		/// Handlers are attached here, so edits made before the control loads do not cross-update
		/// the editors.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);
			
			RegisterColorProvider();

			ctTab.ShowFocusRect = false;

			// Three-digit integer input keeps typed components short, though values above 255 can
			// still be entered and are rejected later.
			textRed.InputMode = textBlue.InputMode = textGreen.InputMode = TextBoxInputMode.NumericInteger;
			textRed.MaxLength = textBlue.MaxLength = textGreen.MaxLength = 3;

			// With no color set, or transparent, the picker starts on opaque white.
			if (m_Color == Color.Empty || Color == Color.Transparent)
				SetColor(Color.FromArgb(255, 255, 255));
		}


		#region Events
		public event EventHandler ColorChanged
		{
			add
			{
				this.Events.AddHandler(lColorChanged, value);
			}
			remove
			{
				this.Events.RemoveHandler(lColorChanged, value);
			}
		}
		#endregion

		#region Update

		/// <summary>
		/// Sets the color programmatically and picks the tab that shows it; ColorChanged is not
		/// raised, since Update gets false.
		/// </summary>
		internal void SetColor(Color c)
		{
			m_Color = c;
			if(c.IsKnownColor)
				m_SetColor = c;

			else
				m_SetColor = System.Drawing.Color.Empty;

			transparencyScroll.Value = c.A; 
			transparencyGroupBox.Text = "Transparency: " + c.A.ToString();

			bool customColor = false;

			// System colors are also named colors, so the system check must come first or they
			// would land on the web tab.
			if(c.IsSystemColor)
			{
				// Tab indexes follow the order in which the pages are added: 0 Standard, 1 Web, 2
				// System, 3 Custom.
				ctTab.SelectedIndex = 2;
				sysList.Color = c;
			}
			else if(c.IsNamedColor)
			{
				ctTab.SelectedIndex = 1;
				webList.Color = c;
			}
			else if(colorPane.ContainsColor(c))
			{
				ctTab.SelectedIndex = 0;
				colorPane.SetColor(c);				
			}
			else
			{
				customColor = true;
			}

			Update(customColor, false);
		}

		#endregion

		#region Color Provider Methods
		/// <summary>
		/// Each call adds another subscription for every handler, so it runs once per load.
		/// </summary>
		internal void RegisterColorProvider()
		{
			this.colorPane.ColorChanged += new EventHandler(colorPane_ColorChanged);
			this.colorPool.ColorChanged += new EventHandler(colorPool_ColorChanged);
			this.ctTab.SelectedTabChanged += new EventHandler(OnSelectedTabChanged);
			this.sysList.SelectedIndexChanged += new EventHandler(sysList_SelectedIndexChanged);
			this.webList.SelectedIndexChanged += new EventHandler(webList_SelectedIndexChanged);
			this.colorBarRed.ValueChanged += new System.EventHandler(colorBarRed_ValueChanged);
			this.colorBarGreen.ValueChanged += new System.EventHandler(colorBarGreen_ValueChanged);
			this.colorBarBlue.ValueChanged += new System.EventHandler(colorBarBlue_ValueChanged);
			this.luminanceBar.ValueChanged += new System.EventHandler(luminanceBar_ValueChanged);
			this.textRed.TextChanged += new System.EventHandler(textRed_TextChanged);
			this.textGreen.TextChanged += new System.EventHandler(textGreen_TextChanged);
			this.textBlue.TextChanged += new System.EventHandler(textBlue_TextChanged);
		}
		internal void UnregisterColorProvider()
		{
		}

		#endregion

		#region Overrides
		internal void CreatePreview()
		{
			
		}
		#endregion

		// The update function modifies the color which is currently picked
		// Its second bool parameter determines whether to raise the ColorChanged event
		// The function uses a counter to avoid entering infinite recursive state
		internal void Update(bool setInCustom, bool raiseValueChanged)
		{
			// Held while the other editors are refreshed, so their change events return
			// immediately.
			++m_LockUpdate;

			if (CanEditAlpha)
				m_Color = System.Drawing.Color.FromArgb(transparencyScroll.Value, m_Color);

			// Pool luminance comes from the color's HSL brightness before the color itself is
			// pushed to the pool.
			colorPool.Luminance = m_Color.GetBrightness();
			colorPool.SetColor(m_Color, false);
			UpdateTB();
			UpdateLP(true);

			// Released before the event is raised and before the tab switch.
			--m_LockUpdate;

			if(raiseValueChanged)
				OnColorChanged();

			if(setInCustom)
				ctTab.SelectedIndex = 3;
		}
		/// <summary>
		/// Writes the RGB components into the text boxes, bars and HTML box with the lock held so
		/// their handlers ignore the writes.
		/// </summary>
		internal void UpdateTB()
		{
			++m_LockUpdate;

			textRed.Text   = m_Color.R.ToString();
			textGreen.Text = m_Color.G.ToString();
			textBlue.Text  = m_Color.B.ToString();

			colorBarRed.Value   = m_Color.R;
			colorBarGreen.Value = m_Color.G;
			colorBarBlue.Value   = m_Color.B;
			// Rebuilding from R, G and B drops alpha and any name, so ToHtml yields the hex form,
			// e.g. (255,128,0) gives "#FF8000".
			htmlTextBox.Text = ColorTranslator.ToHtml(Color.FromArgb(m_Color.R, m_Color.G, m_Color.B));
			
			--m_LockUpdate;
		}
		/// <summary>
		/// Tints the luminance bar with the pool's hue and saturation at mid luminance; when asked,
		/// also moves the bar to the color's brightness.
		/// </summary>
		internal void UpdateLP(bool updateScrollBar)
		{
			++m_LockUpdate;

			luminanceBar.Color = NColorHelper.HLStoRGB(colorPool.Hue, 0.5f, colorPool.Saturation);

			if(!updateScrollBar)
			{
				--m_LockUpdate;
				return;
			}

			float brightness = 1.0f - m_Color.GetBrightness();
			
			// The bar runs inverted: brightness 0.25 gives 0.75 × 255 = 191.25, rounded to 191.
			int range = (int)Math.Round(brightness * 255);

			luminanceBar.Value = range;
			--m_LockUpdate;
		}

		/// <summary>
		/// Reverses UpdateLP's mapping: bar value 191 gives 1 − 191/255 ≈ 0.251, stored as the pool
		/// luminance.
		/// </summary>
		internal void UpdateLum()
		{
			++m_LockUpdate;

			float luminance = luminanceBar.Value; 
			float saturation = 1.0f - (luminance / 255);
			colorPool.Luminance = saturation;

			--m_LockUpdate;
		}
		#region Event Handlers
		/// <summary>
		/// The standard pane is synced before subscribers run.
		/// </summary>
		protected internal virtual void OnColorChanged()
		{
			colorPane.SetColor(m_Color);

			EventHandler handler = (EventHandler)this.Events[lColorChanged];
			if(handler != null)
				handler(this, EventArgs.Empty);
		}
		/// <summary>
		/// Colors picked in the pane are stored as plain ARGB, with no known-color identity.
		/// </summary>
		private void colorPane_ColorChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;
			m_Color = colorPane.m_Color;
			m_SetColor = System.Drawing.Color.Empty;

			Update(false, true);					
			--m_LockUpdate;
		}
		/// <summary>
		/// Skips Update and calls UpdateLP(false) so only the bar's tint changes and its position
		/// stays put while the user drags in the pool.
		/// </summary>
		private void colorPool_ColorChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			m_Color = colorPool.m_Color;
			m_SetColor = Color.Empty;
			if (CanEditAlpha)
				m_Color = System.Drawing.Color.FromArgb(transparencyScroll.Value, m_Color);
			UpdateLP(false);			
			UpdateTB();
			OnColorChanged();
			--m_LockUpdate;
		}
		/// <summary>
		/// The list's color is kept in m_SetColor as well, so the Color getter returns the named
		/// color.
		/// </summary>
		private void webList_SelectedIndexChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			m_Color = webList.Color;
			m_SetColor = webList.Color;
			Update(false, true);

			--m_LockUpdate;
		}
		private void sysList_SelectedIndexChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			m_Color = sysList.Color;
			m_SetColor = sysList.Color;
			Update(false, true);					
			--m_LockUpdate;
		}
		private void colorBarRed_ValueChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			// FromArgb with three components yields alpha 255; Update reapplies the scroll bar's
			// alpha when CanEditAlpha.
			m_Color = Color.FromArgb(colorBarRed.Value, m_Color.G, m_Color.B);
			m_SetColor = System.Drawing.Color.Empty;
			Update(false, true);					
			--m_LockUpdate;
		}
		private void colorBarGreen_ValueChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			m_Color = Color.FromArgb(m_Color.R, colorBarGreen.Value, m_Color.B);
			m_SetColor = System.Drawing.Color.Empty;
			Update(false, true);					
			--m_LockUpdate;
		}
		private void colorBarBlue_ValueChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			m_Color = Color.FromArgb(m_Color.R, m_Color.G, colorBarBlue.Value);
			m_SetColor = System.Drawing.Color.Empty;
			Update(false, true);					
			--m_LockUpdate;
		}
		private void luminanceBar_ValueChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			// The new luminance goes to the pool first, so the HLS conversion below uses it.
			this.UpdateLum();

			m_Color = NColorHelper.HLStoRGB(colorPool.Hue, colorPool.Luminance, colorPool.Saturation);

			m_SetColor = System.Drawing.Color.Empty;

			if (CanEditAlpha)
				m_Color = System.Drawing.Color.FromArgb(transparencyScroll.Value, m_Color);

			UpdateTB();
			OnColorChanged();

			--m_LockUpdate;
		}
		private void textRed_TextChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			try
			{
				// int.Parse throws on empty or non-numeric text, and FromArgb throws above 255
				// (e.g. "300"); either way the color is left unchanged.
				int r = int.Parse(textRed.Text);
				m_Color = Color.FromArgb(r, m_Color.G, m_Color.B);
				m_SetColor = Color.Empty;
				Update(false, true);
			}
			catch
			{
			}

			// Reached after the catch too, so the counter stays balanced on bad input.
			--m_LockUpdate;
		}

		private void textGreen_TextChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			try
			{
				int g = int.Parse(textGreen.Text);
				m_Color = Color.FromArgb(m_Color.R, g, m_Color.B);
				m_SetColor = Color.Empty;
				Update(false, true);
			}
			catch
			{
			}

			--m_LockUpdate;
		}

		private void textBlue_TextChanged(object sender, EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			try
			{
				int b = int.Parse(textBlue.Text);
				m_Color = Color.FromArgb(m_Color.R, m_Color.G, b);
				m_SetColor = Color.Empty;
				Update(false, true);
			}
			catch
			{
			}

			--m_LockUpdate;
		}

		private void htmlTextBox_TextChanged(object sender, System.EventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;

			try
			{
				// FromHtml accepts forms such as "#RRGGBB" or color names; text it cannot parse is
				// ignored by the catch.
				Color c = ColorTranslator.FromHtml(htmlTextBox.Text);
				m_Color = c;
				m_SetColor = Color.Empty;
				Update(false, true);
			}
			catch
			{
			}

			--m_LockUpdate;
		}


		#endregion

		private void OnSelectedTabChanged(object sender, EventArgs e)
		{
		}
		/// <summary>
		/// Only alpha changes, so the RGB editors are not refreshed; a known color survives only at
		/// full opacity.
		/// </summary>
		private void transparencyScroll_ValueChanged(object sender, ScrollBarEventArgs e)
		{
			// don't loop
			if(m_LockUpdate != 0)
				return;

			++m_LockUpdate;


			int alpha = transparencyScroll.Value;				
			m_Color = System.Drawing.Color.FromArgb(alpha, m_Color);

			if(alpha < 255)
				m_SetColor = System.Drawing.Color.Empty;

			transparencyGroupBox.Text = "Transparency: " + alpha.ToString();
			
			OnColorChanged();
			
			--m_LockUpdate;
		}
		
		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.ctTab = new NTabControl();
			this.htmlTab = new NTabPage();
			this.colorPane = new NColorPane();
			this.webTab = new NTabPage();
			this.webList = new NColorListBox();
			this.sysTab = new NTabPage();
			this.sysList = new NColorListBox();
			this.customTab = new NTabPage();
			this.ColorPoolPanel = new System.Windows.Forms.Panel();
			this.colorPool = new NColorPool();
			this.LuminancePanel = new System.Windows.Forms.Panel();
			this.luminanceBar = new NLuminanceBar();
			this.ColorPanel = new System.Windows.Forms.Panel();
			this.ColorBarPanel = new System.Windows.Forms.Panel();
			this.colorBarRed = new NColorBar();
			this.colorBarBlue = new NColorBar();
			this.colorBarGreen = new NColorBar();
			this.ColorTextPanel = new System.Windows.Forms.Panel();
			this.textGreen = new NTextBox();
			this.textBlue = new NTextBox();
			this.textRed = new NTextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.HtmlPanel = new System.Windows.Forms.Panel();
			this.label6 = new System.Windows.Forms.Label();
			this.htmlTextBox = new NTextBox();
			this.transparencyGroupBox = new NGroupBox();
			this.transparencyScroll = new NHScrollBar();
			this.transparencyPanel = new System.Windows.Forms.Panel();
			this.ctTab.SuspendLayout();
			this.htmlTab.SuspendLayout();
			this.webTab.SuspendLayout();
			this.sysTab.SuspendLayout();
			this.customTab.SuspendLayout();
			this.ColorPoolPanel.SuspendLayout();
			this.LuminancePanel.SuspendLayout();
			this.ColorPanel.SuspendLayout();
			this.ColorBarPanel.SuspendLayout();
			this.ColorTextPanel.SuspendLayout();
			this.HtmlPanel.SuspendLayout();
			this.transparencyGroupBox.SuspendLayout();
			this.transparencyPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// ctTab
			// 
			this.ctTab.Controls.Add(this.htmlTab);
			this.ctTab.Controls.Add(this.webTab);
			this.ctTab.Controls.Add(this.sysTab);
			this.ctTab.Controls.Add(this.customTab);
			this.ctTab.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ctTab.DrawThemeBackground = true;
			this.ctTab.HasArrows = false;
			this.ctTab.Location = new System.Drawing.Point(0, 0);
			this.ctTab.Name = "nTabControl1";
			this.ctTab.Selectable = true;
			this.ctTab.SelectedIndex = 3;
			this.ctTab.Size = new System.Drawing.Size(280, 304);
			this.ctTab.TabIndex = 0;
			// 
			// htmlTab
			// 
			this.htmlTab.Controls.Add(this.colorPane);
			this.htmlTab.Name = "htmlTab";
			this.htmlTab.TabIndex = 1;
			this.htmlTab.Text = "Standard";
			// 
			// colorPane
			// 
			this.colorPane.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.Transparent;
			this.colorPane.Dock = System.Windows.Forms.DockStyle.Fill;
			this.colorPane.Location = new System.Drawing.Point(0, 0);
			this.colorPane.Name = "nColorPane1";
			this.colorPane.Selectable = true;
			this.colorPane.Size = new System.Drawing.Size(270, 269);
			this.colorPane.TabIndex = 0;
			this.colorPane.TabStop = false;
			this.colorPane.Text = "nColorPane1";
			// 
			// webTab
			// 
			this.webTab.Controls.Add(this.webList);
			this.webTab.Name = "webTab";
			this.webTab.TabIndex = 2;
			this.webTab.Text = "Web";
			// 
			// webList
			// 
			this.webList.Dock = System.Windows.Forms.DockStyle.Fill;
			this.webList.Location = new System.Drawing.Point(0, 0);
			this.webList.Name = "webList";
			this.webList.Size = new System.Drawing.Size(270, 264);
			this.webList.TabIndex = 0;
			// 
			// sysTab
			// 
			this.sysTab.Controls.Add(this.sysList);
			this.sysTab.Name = "sysTab";
			this.sysTab.TabIndex = 3;
			this.sysTab.Text = "System";
			// 
			// sysList
			// 
			this.sysList.Dock = System.Windows.Forms.DockStyle.Fill;
			this.sysList.Location = new System.Drawing.Point(0, 0);
			this.sysList.Name = "sysList";
			this.sysList.Size = new System.Drawing.Size(270, 264);
			this.sysList.TabIndex = 0;
			// 
			// customTab
			// 
			this.customTab.Controls.Add(this.ColorPoolPanel);
			this.customTab.Controls.Add(this.LuminancePanel);
			this.customTab.Controls.Add(this.ColorPanel);
			this.customTab.Controls.Add(this.HtmlPanel);
			this.customTab.Name = "customTab";
			this.customTab.TabIndex = 4;
			this.customTab.Text = "Custom";
			// 
			// ColorPoolPanel
			// 
			this.ColorPoolPanel.BackColor = System.Drawing.Color.Transparent;
			this.ColorPoolPanel.Controls.Add(this.colorPool);
			this.ColorPoolPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ColorPoolPanel.Location = new System.Drawing.Point(0, 0);
			this.ColorPoolPanel.Name = "ColorPoolPanel";
			this.ColorPoolPanel.Size = new System.Drawing.Size(231, 140);
			this.ColorPoolPanel.TabIndex = 19;
			// 
			// colorPool
			// 
			this.colorPool.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right;
			this.colorPool.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.colorPool.Color = System.Drawing.Color.Empty;
			this.colorPool.Hue = 0F;
			this.colorPool.Location = new System.Drawing.Point(5, 6);
			this.colorPool.Luminance = 0.5F;
			this.colorPool.Name = "colorPool";
			this.colorPool.Saturation = 0F;
			this.colorPool.Size = new System.Drawing.Size(219, 127);
			this.colorPool.TabIndex = 2;
			// 
			// LuminancePanel
			// 
			this.LuminancePanel.BackColor = System.Drawing.Color.Transparent;
			this.LuminancePanel.Controls.Add(this.luminanceBar);
			this.LuminancePanel.Dock = System.Windows.Forms.DockStyle.Right;
			this.LuminancePanel.Location = new System.Drawing.Point(231, 0);
			this.LuminancePanel.Name = "LuminancePanel";
			this.LuminancePanel.Size = new System.Drawing.Size(39, 140);
			this.LuminancePanel.TabIndex = 18;
			// 
			// luminanceBar
			// 
			this.luminanceBar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left)));
			this.luminanceBar.Location = new System.Drawing.Point(7, 2);
			this.luminanceBar.Name = "luminanceBar";
			this.luminanceBar.Orientation = System.Windows.Forms.Orientation.Vertical;
			this.luminanceBar.Size = new System.Drawing.Size(27, 136);
			this.luminanceBar.TabIndex = 3;
			// 
			// ColorPanel
			// 
			this.ColorPanel.BackColor = System.Drawing.Color.Transparent;
			this.ColorPanel.Controls.Add(this.ColorBarPanel);
			this.ColorPanel.Controls.Add(this.ColorTextPanel);
			this.ColorPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.ColorPanel.Location = new System.Drawing.Point(0, 140);
			this.ColorPanel.Name = "ColorPanel";
			this.ColorPanel.Size = new System.Drawing.Size(270, 95);
			this.ColorPanel.TabIndex = 17;
			// 
			// ColorBarPanel
			// 
			this.ColorBarPanel.Controls.Add(this.colorBarRed);
			this.ColorBarPanel.Controls.Add(this.colorBarBlue);
			this.ColorBarPanel.Controls.Add(this.colorBarGreen);
			this.ColorBarPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ColorBarPanel.Location = new System.Drawing.Point(103, 0);
			this.ColorBarPanel.Name = "ColorBarPanel";
			this.ColorBarPanel.Size = new System.Drawing.Size(167, 95);
			this.ColorBarPanel.TabIndex = 10;
			// 
			// colorBarRed
			// 
			this.colorBarRed.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.colorBarRed.Location = new System.Drawing.Point(8, 8);
			this.colorBarRed.Name = "colorBarRed";
			this.colorBarRed.Size = new System.Drawing.Size(152, 29);
			this.colorBarRed.TabIndex = 10;
			this.colorBarRed.Text = "nColorBar1";
			// 
			// colorBarBlue
			// 
			this.colorBarBlue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.colorBarBlue.Location = new System.Drawing.Point(8, 66);
			this.colorBarBlue.Mode = Nevron.UI.WinForm.Controls.ColorBarMode.Blue;
			this.colorBarBlue.Name = "colorBarBlue";
			this.colorBarBlue.Size = new System.Drawing.Size(152, 29);
			this.colorBarBlue.TabIndex = 12;
			this.colorBarBlue.Text = "nColorBar1";
			// 
			// colorBarGreen
			// 
			this.colorBarGreen.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.colorBarGreen.Location = new System.Drawing.Point(8, 37);
			this.colorBarGreen.Mode = Nevron.UI.WinForm.Controls.ColorBarMode.Green;
			this.colorBarGreen.Name = "colorBarGreen";
			this.colorBarGreen.Size = new System.Drawing.Size(152, 29);
			this.colorBarGreen.TabIndex = 11;
			this.colorBarGreen.Text = "nColorBar1";
			// 
			// ColorTextPanel
			// 
			this.ColorTextPanel.BackColor = System.Drawing.Color.Transparent;
			this.ColorTextPanel.Controls.Add(this.textGreen);
			this.ColorTextPanel.Controls.Add(this.textBlue);
			this.ColorTextPanel.Controls.Add(this.textRed);
			this.ColorTextPanel.Controls.Add(this.label1);
			this.ColorTextPanel.Controls.Add(this.label3);
			this.ColorTextPanel.Controls.Add(this.label2);
			this.ColorTextPanel.Dock = System.Windows.Forms.DockStyle.Left;
			this.ColorTextPanel.Location = new System.Drawing.Point(0, 0);
			this.ColorTextPanel.Name = "ColorTextPanel";
			this.ColorTextPanel.Size = new System.Drawing.Size(103, 95);
			this.ColorTextPanel.TabIndex = 11;
			// 
			// textGreen
			// 
			this.textGreen.ErrorMessage = null;
			this.textGreen.Location = new System.Drawing.Point(51, 38);
			this.textGreen.Name = "textGreen";
			this.textGreen.Size = new System.Drawing.Size(42, 18);
			this.textGreen.TabIndex = 5;
			// 
			// textBlue
			// 
			this.textBlue.ErrorMessage = null;
			this.textBlue.Location = new System.Drawing.Point(51, 67);
			this.textBlue.Name = "textBlue";
			this.textBlue.Size = new System.Drawing.Size(42, 18);
			this.textBlue.TabIndex = 9;
			// 
			// textRed
			// 
			this.textRed.ErrorMessage = null;
			this.textRed.Location = new System.Drawing.Point(51, 9);
			this.textRed.Name = "textRed";
			this.textRed.Size = new System.Drawing.Size(42, 18);
			this.textRed.TabIndex = 4;
			// 
			// label1
			// 
			this.label1.BackColor = System.Drawing.Color.Transparent;
			this.label1.Location = new System.Drawing.Point(3, 9);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(39, 24);
			this.label1.TabIndex = 6;
			this.label1.Text = "Red:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label3
			// 
			this.label3.BackColor = System.Drawing.Color.Transparent;
			this.label3.Location = new System.Drawing.Point(3, 67);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(43, 24);
			this.label3.TabIndex = 8;
			this.label3.Text = "Blue:";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label2
			// 
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.Location = new System.Drawing.Point(3, 38);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(43, 24);
			this.label2.TabIndex = 7;
			this.label2.Text = "Green:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// HtmlPanel
			// 
			this.HtmlPanel.BackColor = System.Drawing.Color.Transparent;
			this.HtmlPanel.Controls.Add(this.label6);
			this.HtmlPanel.Controls.Add(this.htmlTextBox);
			this.HtmlPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.HtmlPanel.Location = new System.Drawing.Point(0, 235);
			this.HtmlPanel.Name = "HtmlPanel";
			this.HtmlPanel.Size = new System.Drawing.Size(270, 34);
			this.HtmlPanel.TabIndex = 16;
			// 
			// label6
			// 
			this.label6.BackColor = System.Drawing.Color.Transparent;
			this.label6.Location = new System.Drawing.Point(3, 5);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(42, 23);
			this.label6.TabIndex = 15;
			this.label6.Text = "HTML:";
			this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// htmlTextBox
			// 
			this.htmlTextBox.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right);
			this.htmlTextBox.ErrorMessage = null;
			this.htmlTextBox.Location = new System.Drawing.Point(51, 8);
			this.htmlTextBox.Name = "htmlTextBox";
			this.htmlTextBox.Size = new System.Drawing.Size(207, 18);
			this.htmlTextBox.TabIndex = 14;
			this.htmlTextBox.TextChanged += new System.EventHandler(this.htmlTextBox_TextChanged);
			// 
			// transparencyGroupBox
			// 
			this.transparencyGroupBox.BackColor = System.Drawing.Color.Transparent;
			this.transparencyGroupBox.Controls.Add(this.transparencyScroll);
			this.transparencyGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
			this.transparencyGroupBox.ImageIndex = 0;
			this.transparencyGroupBox.Location = new System.Drawing.Point(0, 4);
			this.transparencyGroupBox.Name = "nGroupBox1";
			this.transparencyGroupBox.Size = new System.Drawing.Size(280, 44);
			this.transparencyGroupBox.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default;
			this.transparencyGroupBox.TabIndex = 3;
			this.transparencyGroupBox.TabStop = false;
			this.transparencyGroupBox.Text = "Transparency: 255";
			// 
			// transparencyScroll
			// 
			this.transparencyScroll.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right);
			this.transparencyScroll.Location = new System.Drawing.Point(8, 19);
			this.transparencyScroll.Maximum = 265;
			this.transparencyScroll.Name = "transparencyScroll";
			this.transparencyScroll.Size = new System.Drawing.Size(264, 17);
			this.transparencyScroll.TabIndex = 1;
			this.transparencyScroll.Text = "nhScrollBar1";
			this.transparencyScroll.ValueChanged += new ScrollBarEventHandler(this.transparencyScroll_ValueChanged);
			// 
			// transparencyPanel
			// 
			this.transparencyPanel.BackColor = System.Drawing.Color.Transparent;
			this.transparencyPanel.Controls.Add(this.transparencyGroupBox);
			this.transparencyPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.transparencyPanel.DockPadding.Top = 4;
			this.transparencyPanel.Location = new System.Drawing.Point(0, 304);
			this.transparencyPanel.Name = "panel1";
			this.transparencyPanel.Size = new System.Drawing.Size(280, 48);
			this.transparencyPanel.TabIndex = 4;
			// 
			// NColorPicker
			// 
			this.Controls.Add(this.ctTab);
			this.Controls.Add(this.transparencyPanel);
			this.Name = "NColorPicker";
			this.Size = new System.Drawing.Size(280, 352);
			this.ctTab.ResumeLayout(false);
			this.htmlTab.ResumeLayout(false);
			this.webTab.ResumeLayout(false);
			this.sysTab.ResumeLayout(false);
			this.customTab.ResumeLayout(false);
			this.ColorPoolPanel.ResumeLayout(false);
			this.LuminancePanel.ResumeLayout(false);
			this.ColorPanel.ResumeLayout(false);
			this.ColorBarPanel.ResumeLayout(false);
			this.ColorTextPanel.ResumeLayout(false);
			this.HtmlPanel.ResumeLayout(false);
			this.transparencyGroupBox.ResumeLayout(false);
			this.transparencyPanel.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
		
		/// <summary>
		/// Key under which ColorChanged handlers are stored in the control's Events list.
		/// </summary>
		private static readonly object  lColorChanged = new Object();
	}		
}
