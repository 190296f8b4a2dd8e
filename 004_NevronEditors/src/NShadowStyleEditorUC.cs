/*
 * A panel that edits an NShadowStyle through a type combo box, a color button, an offset point
 * editor, a scale percentage and a fade length editor. Reading Style builds a new NShadowStyle
 * from the controls. Writing it loads the controls from a clone of the value, with m_bUpdating set
 * while that happens. Control changes are sent on to OnStyleChanged. The type choice enables or
 * disables the other controls.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Implements NShadowStyleEditorUC
	/// </summary>
	public class NShadowStyleEditorUC : NStyleEditorUC
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label lblColor;
		private Nevron.UI.WinForm.Controls.NComboBox m_TypeComboBox;
		private Nevron.UI.WinForm.Controls.NNumericUpDown m_ScalePercentNumericUpDown;
		private System.Windows.Forms.Label label5;
		private Nevron.UI.WinForm.Controls.NColorButton m_ColorButton;
		private NLengthEditorUC m_FadeLengthEditorUC;
		private NPointEditorUC m_OffsetPointEditorUC;
		private Nevron.UI.WinForm.Controls.NGroupBox m_AppearanceGroupBox;
		private Nevron.UI.WinForm.Controls.NGroupBox m_OffsetAndScaleGroupBox;
		private Nevron.UI.WinForm.Controls.NGroupBox m_FadeAreaGroupBox;
		/// <summary>
		/// Required designer variable.
		/// </summary>
        private System.ComponentModel.Container components = null;

		/// <summary>
		/// The combo items must stay in this order, because SelectedIndex is cast directly to and
		/// from ShadowType.
		/// </summary>
		public NShadowStyleEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Fill the Type combobox
			m_TypeComboBox.Items.Add(new NListBoxItem("None"));
			m_TypeComboBox.Items.Add(new NListBoxItem("Solid"));
			m_TypeComboBox.Items.Add(new NListBoxItem("Linear blur"));
			m_TypeComboBox.Items.Add(new NListBoxItem("Radial blur"));
			m_TypeComboBox.Items.Add(new NListBoxItem("Gaussian blur"));
			// This stops the fade length editor from taking negative values.
			m_FadeLengthEditorUC.LengthValueNumericUpDown.Minimum = new decimal(0);

			// The setter selects a combo index, which runs OnTypeIndexChanged, so the controls
			// start out enabled or disabled to match.
			this.Style = new NShadowStyle();
		}

		[DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get 
			{
				// The scale control holds a percentage: 150 in the box gives a Scale of 1.5.
				return new NShadowStyle((ShadowType)m_TypeComboBox.SelectedIndex, 
					                    m_ColorButton.Color,
										m_OffsetPointEditorUC.Point,
										(float)m_ScalePercentNumericUpDown.Value / 100f,
										m_FadeLengthEditorUC.Length);
			}
			set 
			{
				m_bUpdating = true;

				NShadowStyle shadowStyle;
				// A null value resets every control to a new default NShadowStyle.
				if(value == null)
				{
					shadowStyle = new NShadowStyle();
				}
				else
				{
					shadowStyle = (NShadowStyle)((NShadowStyle)value).Clone();
				}
				
				m_TypeComboBox.SelectedIndex		= (int)shadowStyle.Type;
				m_ColorButton.Color					= shadowStyle.Color;
				m_OffsetPointEditorUC.Point			= shadowStyle.Offset;
				m_FadeLengthEditorUC.Length			= shadowStyle.FadeLength;
				// This turns Scale into a percent; 0.25 shows as 25.
				m_ScalePercentNumericUpDown.Value	= (decimal)(shadowStyle.Scale * 100);

				m_bUpdating = false;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.lblColor = new System.Windows.Forms.Label();
			this.m_AppearanceGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.m_ColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.m_TypeComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_OffsetAndScaleGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.m_OffsetPointEditorUC = new Nevron.Editors.NPointEditorUC();
			this.label5 = new System.Windows.Forms.Label();
			this.m_ScalePercentNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.m_FadeLengthEditorUC = new Nevron.Editors.NLengthEditorUC();
			this.m_FadeAreaGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.m_AppearanceGroupBox.SuspendLayout();
			this.m_OffsetAndScaleGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_ScalePercentNumericUpDown)).BeginInit();
			this.m_FadeAreaGroupBox.SuspendLayout();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(40, 21);
			this.label1.TabIndex = 0;
			this.label1.Text = "Type:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblColor
			// 
			this.lblColor.Location = new System.Drawing.Point(8, 41);
			this.lblColor.Name = "label2";
			this.lblColor.Size = new System.Drawing.Size(40, 23);
			this.lblColor.TabIndex = 2;
			this.lblColor.Text = "Color:";
			this.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_AppearanceGroupBox
			// 
			this.m_AppearanceGroupBox.Controls.Add(this.m_ColorButton);
			this.m_AppearanceGroupBox.Controls.Add(this.m_TypeComboBox);
			this.m_AppearanceGroupBox.Controls.Add(this.label1);
			this.m_AppearanceGroupBox.Controls.Add(this.lblColor);
			this.m_AppearanceGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_AppearanceGroupBox.ImageIndex = 0;
			this.m_AppearanceGroupBox.Location = new System.Drawing.Point(0, 0);
			this.m_AppearanceGroupBox.Name = "AppearanceGroupBox";
			this.m_AppearanceGroupBox.Size = new System.Drawing.Size(272, 72);
			this.m_AppearanceGroupBox.TabIndex = 0;
			this.m_AppearanceGroupBox.TabStop = false;
			this.m_AppearanceGroupBox.Text = "Appearance";
			// 
			// m_ColorButton
			// 
            this.m_ColorButton.ArrowClickOptions = false;
			this.m_ColorButton.Color = System.Drawing.Color.White;
			this.m_ColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_ColorButton.Location = new System.Drawing.Point(58, 41);
			this.m_ColorButton.Name = "ColorButton";
			this.m_ColorButton.Size = new System.Drawing.Size(126, 23);
			this.m_ColorButton.TabIndex = 3;
			this.m_ColorButton.ColorChanged += new System.EventHandler(this.OnColorChanged);
			// 
			// m_TypeComboBox
			// 
			this.m_TypeComboBox.Location = new System.Drawing.Point(58, 16);
			this.m_TypeComboBox.Name = "TypeComboBox";
			this.m_TypeComboBox.Size = new System.Drawing.Size(126, 21);
			this.m_TypeComboBox.TabIndex = 1;
			this.m_TypeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnTypeIndexChanged);
			// 
			// m_OffsetAndScaleGroupBox
			// 
			this.m_OffsetAndScaleGroupBox.Controls.Add(this.m_OffsetPointEditorUC);
			this.m_OffsetAndScaleGroupBox.Controls.Add(this.label5);
			this.m_OffsetAndScaleGroupBox.Controls.Add(this.m_ScalePercentNumericUpDown);
			this.m_OffsetAndScaleGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_OffsetAndScaleGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.m_OffsetAndScaleGroupBox.ImageIndex = 0;
			this.m_OffsetAndScaleGroupBox.Location = new System.Drawing.Point(0, 120);
			this.m_OffsetAndScaleGroupBox.Name = "OffsetAndScaleGroupBox";
			this.m_OffsetAndScaleGroupBox.Size = new System.Drawing.Size(272, 96);
			this.m_OffsetAndScaleGroupBox.TabIndex = 2;
			this.m_OffsetAndScaleGroupBox.TabStop = false;
			this.m_OffsetAndScaleGroupBox.Text = "Offset and scale";
			// 
			// m_OffsetPointEditorUC
			// 
			this.m_OffsetPointEditorUC.Location = new System.Drawing.Point(8, 16);
			this.m_OffsetPointEditorUC.Name = "OffsetPointEditorUC";
			this.m_OffsetPointEditorUC.Size = new System.Drawing.Size(256, 48);
			this.m_OffsetPointEditorUC.TabIndex = 0;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(8, 64);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(48, 20);
			this.label5.TabIndex = 1;
			this.label5.Text = "Scale:";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_ScalePercentNumericUpDown
			// 
			this.m_ScalePercentNumericUpDown.Location = new System.Drawing.Point(58, 64);
            this.m_ScalePercentNumericUpDown.Maximum = new decimal(new int[4] { 1000, 0, 0, 0 });
            this.m_ScalePercentNumericUpDown.Minimum = new decimal(new int[4] { 1000, 0, 0, -2147483648 });
			this.m_ScalePercentNumericUpDown.Name = "ScalePercentNumericUpDown";
			this.m_ScalePercentNumericUpDown.Size = new System.Drawing.Size(64, 20);
			this.m_ScalePercentNumericUpDown.TabIndex = 2;
			this.m_ScalePercentNumericUpDown.ValueChanged += new System.EventHandler(this.OnScalePercentValueChanged);
			// 
			// m_FadeLengthEditorUC
			// 
			this.m_FadeLengthEditorUC.Location = new System.Drawing.Point(8, 16);
			this.m_FadeLengthEditorUC.Name = "FadeLengthEditorUC";
			this.m_FadeLengthEditorUC.Size = new System.Drawing.Size(256, 24);
			this.m_FadeLengthEditorUC.TabIndex = 0;
			// 
			// m_FadeAreaGroupBox
			// 
			this.m_FadeAreaGroupBox.Controls.Add(this.m_FadeLengthEditorUC);
			this.m_FadeAreaGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_FadeAreaGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.m_FadeAreaGroupBox.ImageIndex = 0;
			this.m_FadeAreaGroupBox.Location = new System.Drawing.Point(0, 72);
			this.m_FadeAreaGroupBox.Name = "FadeAreaGroupBox";
			this.m_FadeAreaGroupBox.Size = new System.Drawing.Size(272, 48);
			this.m_FadeAreaGroupBox.TabIndex = 1;
			this.m_FadeAreaGroupBox.TabStop = false;
			this.m_FadeAreaGroupBox.Text = "Fade area";
			// 
			// NShadowStyleEditorUC
			// 
			this.Controls.Add(this.m_OffsetAndScaleGroupBox);
			this.Controls.Add(this.m_FadeAreaGroupBox);
			this.Controls.Add(this.m_AppearanceGroupBox);
			this.Name = "NShadowStyleEditorUC";
			this.Size = new System.Drawing.Size(272, 216);
			this.Load += new System.EventHandler(this.OnLoad);
			this.m_AppearanceGroupBox.ResumeLayout(false);
			this.m_OffsetAndScaleGroupBox.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_ScalePercentNumericUpDown)).EndInit();
			this.m_FadeAreaGroupBox.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Implementation
		
		private void OnTypeIndexChanged(object sender, System.EventArgs e)
		{
			ShadowType type = (ShadowType)m_TypeComboBox.SelectedIndex;

			// None disables every editor. Solid enables all but the fade length. Any other type
			// enables all of them. The combo itself always stays enabled.
			bool bVisibility = (type != ShadowType.None);
			bool bFadeLengthVisibility = bVisibility && (type != ShadowType.Solid);

			m_ColorButton.Enabled = bVisibility;
			m_OffsetPointEditorUC.Enabled = bVisibility;
			m_FadeLengthEditorUC.Enabled = bFadeLengthVisibility;
			m_ScalePercentNumericUpDown.Enabled = bVisibility;

			OnStyleChanged(sender, e);
		}

		private void OnScalePercentValueChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		/// <summary>
		/// The fade length and offset editors are hooked up only here, so changes made to them
		/// before Load do not reach OnStyleChanged. The final call sends one notification for the
		/// loaded state.
		/// </summary>
		private void OnLoad(object sender, System.EventArgs e)
		{
            //apply palette
            NUIManager.ApplyPalette(this);

			// Hook up events
			m_FadeLengthEditorUC.LengthChanged += new EventHandler(OnStyleChanged);
			m_OffsetPointEditorUC.PointChanged += new EventHandler(OnStyleChanged);

			// Notify that the style was changed
			OnStyleChanged(sender, e);
		}

		private void OnColorChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}
		#endregion
	}
}
