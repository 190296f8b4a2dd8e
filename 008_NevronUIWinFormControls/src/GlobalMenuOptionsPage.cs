/*
 * Mirrors an NGlobalMenuOptions instance into shadow, animation and drop-down controls and writes
 * each control change straight back to that instance. UpdateControls copies option values into the
 * controls while LoadDepth is raised, and every change handler returns early while LoadDepth is
 * nonzero, so loading does not echo back into the options. LoadContent and SetDefaults both end in
 * UpdateControls, and SetDefaults resets the options first. The parameterless constructor leaves
 * m_Properties unset, so it must be assigned before the page loads.
 */
#region Using directives

using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;

using Nevron.UI;
using Nevron.UI.WinForm.Controls;

#endregion

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Property page that edits the global menu options.
	/// </summary>
	internal class GlobalMenuOptionsPage : NPropertyPage
	{
		#region Constructors and Destructor

		internal GlobalMenuOptionsPage(NGlobalMenuOptions props)
		{
			InitializeComponent();

			this.m_Properties = props;
			this.m_sDescription = "Edit Menu Properties";
		}

		internal GlobalMenuOptionsPage() : base()
		{
			InitializeComponent();
		}

		#endregion
		#region Fields

		internal NGlobalMenuOptions m_Properties;

		internal NComboBox AnimationTypeCombo;
		/// <summary>
		/// Nonzero only while UpdateControls is writing control values. It is a counter rather than
		/// a flag, so nested loads stay guarded until the outermost one finishes.
		/// </summary>
		internal int LoadDepth = 0;
		private System.Windows.Forms.Label offsetLabel;
		private Nevron.UI.WinForm.Controls.NGroupBox shadowGroup;
		private System.Windows.Forms.Label label1;
		private Nevron.UI.WinForm.Controls.NGroupBox animationGroup;
		private System.Windows.Forms.Label colorLabel;
		private System.Windows.Forms.Label lengthLabel;
		private Nevron.UI.WinForm.Controls.NNumericUpDown shadowOffsetUpDown;
		private Nevron.UI.WinForm.Controls.NCheckBox hasShadowCheck;
		private Nevron.UI.WinForm.Controls.NColorButton shadowColorButton;
		private Nevron.UI.WinForm.Controls.NNumericUpDown animationLengthUpDown;
		private System.Windows.Forms.Label alphaLabel;
		private Nevron.UI.WinForm.Controls.NNumericUpDown shadowAlphaUpDown;
		private Nevron.UI.WinForm.Controls.NGroupBox dropDownGroup;
		private System.Windows.Forms.Label delayLabel;
		private Nevron.UI.WinForm.Controls.NNumericUpDown dropDownDelayUpDown;

		#endregion

		protected internal override void LoadContent()
		{
			this.UpdateControls();
		}

		public override void SetDefaults()
		{
			//reset the properties
			m_Properties.Reset();

			//make shure that the info is loaded
			UpdateControls();
		}

		internal void UpdateControls()
		{
			this.LoadDepth++;

			// The selected index below is the enum value cast to int, so the combo's item
			// positions must match the enum's numeric values.
			AnimationTypeCombo.FillFromEnum(typeof(MenuAnimation), false);
			
			hasShadowCheck.Checked = m_Properties.m_bShowShadow;
			// The button shows the shadow color fully opaque, and the alpha goes to its own
			// up-down. For example, a stored (128, 0, 0, 0) shows black in the button and 128 in
			// the up-down.
			shadowColorButton.Color = Color.FromArgb(255, m_Properties.m_clrShadow);
			shadowAlphaUpDown.Value = m_Properties.m_clrShadow.A;

			animationLengthUpDown.Value = m_Properties.m_nAnimationLength;

			AnimationTypeCombo.SelectedIndex = (int)m_Properties.m_eAnimation;

			shadowOffsetUpDown.Value = m_Properties.m_nShadowOffset;

			dropDownDelayUpDown.Value = m_Properties.m_nDropDownDelay;

			// Shadow settings stay editable only while the shadow is on.
			shadowOffsetUpDown.Enabled = shadowColorButton.Enabled = shadowAlphaUpDown.Enabled = m_Properties.m_bShowShadow;

			this.LoadDepth--;
		}
		private void OnShadowOffsetChanged(object sender, System.EventArgs e)
		{
			if(this.LoadDepth != 0)
			{
				return;
			}

			// The designer limits this value to 1 through 10.
			m_Properties.m_nShadowOffset = (int)shadowOffsetUpDown.Value;
		}

		private void OnShadowColorChanged(object sender, System.EventArgs e)
		{
			if(this.LoadDepth != 0)
			{
				return;
			}

			// The stored color is rebuilt from the button's RGB and the up-down's alpha, so
			// picking a color keeps the chosen transparency. For example, red with alpha 100 gives
			// (100, 255, 0, 0).
			Color c			= shadowColorButton.Color;
			int a			= (int)shadowAlphaUpDown.Value;
			m_Properties.m_clrShadow	= Color.FromArgb(a, c);
		}

		private void OnShadowAlphaChanged(object sender, System.EventArgs e)
		{
			if(this.LoadDepth != 0)
			{
				return;
			}

			int a			= (int)shadowAlphaUpDown.Value;
			// Only the alpha changes, and the stored RGB is kept.
			m_Properties.m_clrShadow	= Color.FromArgb(a, m_Properties.m_clrShadow);
		}

		private void OnHasShadowChanged(object sender, System.EventArgs e)
		{
			if(this.LoadDepth != 0)
			{
				return;
			}

			bool enabled	= hasShadowCheck.Checked;
			m_Properties.m_bShowShadow = enabled;
			
			// Disabling the controls leaves their stored values untouched.
			shadowOffsetUpDown.Enabled = 
			shadowColorButton.Enabled = 
			shadowAlphaUpDown.Enabled = 
				enabled;
		}

		private void OnAnimationTypeChanged(object sender, System.EventArgs e)
		{
			if(this.LoadDepth != 0)
			{
				return;
			}

			// This is the reverse of the index cast in UpdateControls.
			m_Properties.m_eAnimation = (MenuAnimation)AnimationTypeCombo.SelectedIndex;
		}

		private void OnAnimationLengthChanged(object sender, System.EventArgs e)
		{
			if(this.LoadDepth != 0)
			{
				return;
			}

			m_Properties.m_nAnimationLength	= (int)animationLengthUpDown.Value;
		}

		private void OnDropDownDelayChanged(object sender, System.EventArgs e)
		{
			if(this.LoadDepth != 0)
			{
				return;
			}

			int ii			= (int)dropDownDelayUpDown.Value;
			m_Properties.m_nDropDownDelay	= ii;
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(GlobalMenuOptionsPage));
			this.AnimationTypeCombo = new Nevron.UI.WinForm.Controls.NComboBox();
			this.label1 = new System.Windows.Forms.Label();
			this.offsetLabel = new System.Windows.Forms.Label();
			this.shadowOffsetUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.shadowGroup = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.shadowAlphaUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.alphaLabel = new System.Windows.Forms.Label();
			this.shadowColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.colorLabel = new System.Windows.Forms.Label();
			this.hasShadowCheck = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.animationGroup = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.animationLengthUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.lengthLabel = new System.Windows.Forms.Label();
			this.dropDownGroup = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.dropDownDelayUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.delayLabel = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.shadowOffsetUpDown)).BeginInit();
			this.shadowGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.shadowAlphaUpDown)).BeginInit();
			this.animationGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.animationLengthUpDown)).BeginInit();
			this.dropDownGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dropDownDelayUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// AnimationTypeCombo
			// 
			this.AnimationTypeCombo.Items.AddRange(new object[] {
				resources.GetObject("m_AnimationTypeCombo.Items"),
				resources.GetObject("m_AnimationTypeCombo.Items1"),
				resources.GetObject("m_AnimationTypeCombo.Items2"),
				resources.GetObject("m_AnimationTypeCombo.Items3"),
				resources.GetObject("m_AnimationTypeCombo.Items4")});
			this.AnimationTypeCombo.Location = new System.Drawing.Point(80, 16);
			this.AnimationTypeCombo.Name = "l111l11I";
			this.AnimationTypeCombo.Size = new System.Drawing.Size(144, 22);
			this.AnimationTypeCombo.TabIndex = 0;
			this.AnimationTypeCombo.SelectedIndexChanged += new System.EventHandler(this.OnAnimationTypeChanged);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(16, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(56, 24);
			this.label1.TabIndex = 0;
			this.label1.Text = "&Type:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// offsetLabel
			// 
			this.offsetLabel.Location = new System.Drawing.Point(24, 16);
			this.offsetLabel.Name = "label2";
			this.offsetLabel.Size = new System.Drawing.Size(48, 24);
			this.offsetLabel.TabIndex = 0;
			this.offsetLabel.Text = "O&ffset:";
			this.offsetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// shadowOffsetUpDown
			// 
			this.shadowOffsetUpDown.Location = new System.Drawing.Point(80, 16);
			this.shadowOffsetUpDown.Maximum = new System.Decimal(new int[] {
				10,
				0,
				0,
				0});
			this.shadowOffsetUpDown.Minimum = new System.Decimal(new int[] {
				1,
				0,
				0,
				0});
			this.shadowOffsetUpDown.Name = "l1Il11Il";
			this.shadowOffsetUpDown.Size = new System.Drawing.Size(80, 20);
			this.shadowOffsetUpDown.TabIndex = 0;
			this.shadowOffsetUpDown.Value = new System.Decimal(new int[] {
				1,
				0,
				0,
				0});
			this.shadowOffsetUpDown.ValueChanged += new System.EventHandler(this.OnShadowOffsetChanged);
			// 
			// shadowGroup
			// 
			this.shadowGroup.Controls.Add(this.shadowAlphaUpDown);
			this.shadowGroup.Controls.Add(this.alphaLabel);
			this.shadowGroup.Controls.Add(this.shadowColorButton);
			this.shadowGroup.Controls.Add(this.colorLabel);
			this.shadowGroup.Controls.Add(this.hasShadowCheck);
			this.shadowGroup.Controls.Add(this.offsetLabel);
			this.shadowGroup.Controls.Add(this.shadowOffsetUpDown);
			this.shadowGroup.ImageIndex = 0;
			this.shadowGroup.Location = new System.Drawing.Point(8, 8);
			this.shadowGroup.Name = "nGroupBox1";
			this.shadowGroup.Size = new System.Drawing.Size(232, 144);
			this.shadowGroup.TabIndex = 0;
			this.shadowGroup.TabStop = false;
			this.shadowGroup.Text = "Shadow";
			// 
			// shadowAlphaUpDown
			// 
			this.shadowAlphaUpDown.Location = new System.Drawing.Point(80, 80);
			this.shadowAlphaUpDown.Maximum = new System.Decimal(new int[] {
				255,
				0,
				0,
				0});
			this.shadowAlphaUpDown.Name = "l1llII11II";
			this.shadowAlphaUpDown.Size = new System.Drawing.Size(80, 20);
			this.shadowAlphaUpDown.TabIndex = 2;
			this.shadowAlphaUpDown.ValueChanged += new System.EventHandler(this.OnShadowAlphaChanged);
			// 
			// alphaLabel
			// 
			this.alphaLabel.Location = new System.Drawing.Point(16, 80);
			this.alphaLabel.Name = "label5";
			this.alphaLabel.Size = new System.Drawing.Size(56, 24);
			this.alphaLabel.TabIndex = 5;
			this.alphaLabel.Text = "&Alpha:";
			this.alphaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// shadowColorButton
			// 
			this.shadowColorButton.ArrowClickOptions = false;
			this.shadowColorButton.Color = System.Drawing.Color.White;
			this.shadowColorButton.Location = new System.Drawing.Point(80, 48);
			this.shadowColorButton.Name = "lII11lIl";
			this.shadowColorButton.Size = new System.Drawing.Size(80, 23);
			this.shadowColorButton.TabIndex = 1;
			this.shadowColorButton.ColorChanged += new System.EventHandler(this.OnShadowColorChanged);
			// 
			// colorLabel
			// 
			this.colorLabel.Location = new System.Drawing.Point(24, 48);
			this.colorLabel.Name = "label3";
			this.colorLabel.Size = new System.Drawing.Size(48, 24);
			this.colorLabel.TabIndex = 2;
			this.colorLabel.Text = "&Color:";
			this.colorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// hasShadowCheck
			// 
			this.hasShadowCheck.Location = new System.Drawing.Point(80, 112);
			this.hasShadowCheck.Name = "l111l1ll1";
			this.hasShadowCheck.Size = new System.Drawing.Size(144, 24);
			this.hasShadowCheck.TabIndex = 3;
			this.hasShadowCheck.Text = "Has &Shadow";
			this.hasShadowCheck.CheckedChanged += new System.EventHandler(this.OnHasShadowChanged);
			// 
			// animationGroup
			// 
			this.animationGroup.Controls.Add(this.animationLengthUpDown);
			this.animationGroup.Controls.Add(this.lengthLabel);
			this.animationGroup.Controls.Add(this.label1);
			this.animationGroup.Controls.Add(this.AnimationTypeCombo);
			this.animationGroup.ImageIndex = 0;
			this.animationGroup.Location = new System.Drawing.Point(8, 160);
			this.animationGroup.Name = "nGroupBox2";
			this.animationGroup.Size = new System.Drawing.Size(232, 80);
			this.animationGroup.TabIndex = 1;
			this.animationGroup.TabStop = false;
			this.animationGroup.Text = "Animation";
			// 
			// animationLengthUpDown
			// 
			this.animationLengthUpDown.Increment = new System.Decimal(new int[] {
				10,
				0,
				0,
				0});
			this.animationLengthUpDown.Location = new System.Drawing.Point(80, 48);
			this.animationLengthUpDown.Maximum = new System.Decimal(new int[] {
				500,
				0,
				0,
				0});
			this.animationLengthUpDown.Minimum = new System.Decimal(new int[] {
				50,
				0,
				0,
				0});
			this.animationLengthUpDown.Name = "lIllIlI1";
			this.animationLengthUpDown.Size = new System.Drawing.Size(80, 20);
			this.animationLengthUpDown.TabIndex = 1;
			this.animationLengthUpDown.Value = new System.Decimal(new int[] {
				50,
				0,
				0,
				0});
			this.animationLengthUpDown.ValueChanged += new System.EventHandler(this.OnAnimationLengthChanged);
			// 
			// lengthLabel
			// 
			this.lengthLabel.Location = new System.Drawing.Point(16, 48);
			this.lengthLabel.Name = "label4";
			this.lengthLabel.Size = new System.Drawing.Size(56, 24);
			this.lengthLabel.TabIndex = 2;
			this.lengthLabel.Text = "&Length:";
			this.lengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// dropDownGroup
			// 
			this.dropDownGroup.Controls.Add(this.dropDownDelayUpDown);
			this.dropDownGroup.Controls.Add(this.delayLabel);
			this.dropDownGroup.ImageIndex = 0;
			this.dropDownGroup.Location = new System.Drawing.Point(8, 248);
			this.dropDownGroup.Name = "nGroupBox3";
			this.dropDownGroup.Size = new System.Drawing.Size(232, 56);
			this.dropDownGroup.TabIndex = 2;
			this.dropDownGroup.TabStop = false;
			this.dropDownGroup.Text = "Drop-down";
			// 
			// dropDownDelayUpDown
			// 
			this.dropDownDelayUpDown.Increment = new System.Decimal(new int[] {
				10,
				0,
				0,
				0});
			this.dropDownDelayUpDown.Location = new System.Drawing.Point(80, 16);
			this.dropDownDelayUpDown.Maximum = new System.Decimal(new int[] {
				1000,
				0,
				0,
				0});
			this.dropDownDelayUpDown.Minimum = new System.Decimal(new int[] {
				100,
				0,
				0,
				0});
			this.dropDownDelayUpDown.Name = "l11Il11ll";
			this.dropDownDelayUpDown.Size = new System.Drawing.Size(80, 20);
			this.dropDownDelayUpDown.TabIndex = 1;
			this.dropDownDelayUpDown.Value = new System.Decimal(new int[] {
				100,
				0,
				0,
				0});
			this.dropDownDelayUpDown.ValueChanged += new System.EventHandler(this.OnDropDownDelayChanged);
			// 
			// delayLabel
			// 
			this.delayLabel.Location = new System.Drawing.Point(16, 16);
			this.delayLabel.Name = "label6";
			this.delayLabel.Size = new System.Drawing.Size(56, 24);
			this.delayLabel.TabIndex = 2;
			this.delayLabel.Text = "&Delay:";
			this.delayLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// NGlobalMenuOptionsPropertyPage
			// 
			this.Controls.Add(this.dropDownGroup);
			this.Controls.Add(this.animationGroup);
			this.Controls.Add(this.shadowGroup);
			this.Name = "NGlobalMenuOptionsPropertyPage";
			this.Size = new System.Drawing.Size(248, 312);
			((System.ComponentModel.ISupportInitialize)(this.shadowOffsetUpDown)).EndInit();
			this.shadowGroup.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.shadowAlphaUpDown)).EndInit();
			this.animationGroup.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.animationLengthUpDown)).EndInit();
			this.dropDownGroup.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.dropDownDelayUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
