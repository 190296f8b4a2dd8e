/*
 * A user control that edits an NStrokeStyle through color, width, factor, line join, dash cap and
 * dash pattern controls. The Style setter loads a clone of the given style into the controls while
 * m_bUpdating is set. The getter builds a new style from the controls, test-creates a pen to check
 * it, and returns a clone of the last style that worked. Each control's change handler forwards to
 * OnStyleChanged, and the radio buttons also switch which pattern control is enabled.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;
namespace Nevron.Editors
{
	public class NStrokeStyleEditorUC : NStyleEditorUC
	{
		private System.ComponentModel.Container components;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label3;
		private NColorButton ColorButton;
		private NRadioButton PredefinedRadioButton;
		private NRadioButton CustomRadioButton;
		private NLinePatternImageSelector LinePatternSelector;
		private NNumericUpDown FactorUpDown;
		private System.Windows.Forms.Label label4;
		private NComboBox LineJoinComboBox;
		private System.Windows.Forms.Label label6;
		private NComboBox DashCapComboBox;
		private NLengthEditorUC LengthEditorUC;
		private NGroupBox DashAndStyleGroupBox;
		private NGroupBox AppearanceGroupBox;
		private NGroupBox CapAndJoinGroupBox;
		private NDashStyleButton PredefinedDashStyleButton;
		/// <summary>
		/// Last style whose pen creation succeeded; starts as a default NStrokeStyle and is the
		/// getter's fallback.
		/// </summary>
		private NStrokeStyle m_LastValidStyle;
		/// <summary>
		/// Converter at 96 by 96 resolution, used only to test-create pens in the Style getter.
		/// </summary>
		private NLengthConverter m_LengthConverter;
	    public NStrokeStyleEditorUC()
		{
			InitializeComponent();
			// GetNames and GetValues list members in the same order, so the setter's IndexOf over
			// GetValues gives the matching combo index.
			string[] values = System.Enum.GetNames(typeof( DashCap ));
			for(int i = 0; i < values.Length; i++ )
			{
				DashCapComboBox.Items.Add(values[i]);
			}
			string[] values1 = System.Enum.GetNames(typeof( LineJoin ));
			for(int i = 0; i < values1.Length; i++ )
			{
				LineJoinComboBox.Items.Add(values1[i]);
			}	
			// A minimum of 0 keeps the stroke width from going negative.
			LengthEditorUC.LengthValueNumericUpDown.Minimum = 0;
			LengthEditorUC.LengthLabel.Text = "Width:";
			m_LastValidStyle = new NStrokeStyle();
			m_LengthConverter = new NLengthConverter(new NResolution(96, 96));
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
					NStrokeStyle style = new NStrokeStyle();
					style.Color = ColorButton.Color;
					style.Width = LengthEditorUC.Length;
					// FactorUpDown is limited to 1 through 256, so the ushort cast always fits.
					style.Factor = (ushort)FactorUpDown.Value;
					// Empty combo text leaves the field at its NStrokeStyle default.
					if(LineJoinComboBox.Text.Length > 0)
					    style.LineJoin = (LineJoin)NSystem.EnumStringToValue(typeof(LineJoin),LineJoinComboBox.Text);
					if(DashCapComboBox.Text.Length > 0)
					    style.DashCap = (DashCap)NSystem.EnumStringToValue(typeof(DashCap),DashCapComboBox.Text);
					if(PredefinedRadioButton.Checked)
						style.Pattern = PredefinedDashStyleButton.LinePattern;
					else
						style.Pattern = (LinePattern)LinePatternSelector.LinePattern;
			
					try
					{
						// If CreatePen throws, the catch reloads the controls from the last valid
						// style and that style is returned instead.
						Pen myTestPen = style.CreatePen(m_LengthConverter);
						if(myTestPen != null)
						    myTestPen.Dispose();
						m_LastValidStyle = style;
					}
					catch
					{
						Style = m_LastValidStyle;					
					}
					// A clone is returned so callers cannot change m_LastValidStyle.
					return (NStrokeStyle)m_LastValidStyle.Clone();
			}

			set
			{
				NStrokeStyle style = (NStrokeStyle)value;
					m_bUpdating = true;
					// Null becomes a default style; any other value is cloned so the editor never
					// keeps the caller's instance.
					if(style == null)
						style = new NStrokeStyle();
					else
						style = (NStrokeStyle)((NStrokeStyle)value).Clone();
					LineJoinComboBox.SelectedIndex = Array.IndexOf(System.Enum.GetValues(typeof( LineJoin )), style.LineJoin);
					DashCapComboBox.SelectedIndex = Array.IndexOf(System.Enum.GetValues(typeof( DashCap )), style.DashCap);
					ColorButton.Color = style.Color;
					LengthEditorUC.Length = style.Width;
					FactorUpDown.Value = style.Factor;
					LinePatternSelector.AllowMultipleSelection = true;
					
					bool match = false;
					// Scans the named members of LinePattern; e.g. a pattern equal to a named
					// member selects Predefined, any other pattern selects Custom.
					System.Reflection.FieldInfo[] fields = typeof( LinePattern ).GetFields(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public);
					foreach (System.Reflection.FieldInfo fieldInfo in fields)
					{
						if ((int)fieldInfo.GetValue(null) == (int)style.Pattern) 
						{
							match = true;
							break;
						}
					}			    
						// The custom selector receives the pattern in both cases, cast to ushort.
						LinePatternSelector.LinePattern = (ushort)style.Pattern;
					if(match)
					{
						PredefinedRadioButton.Checked = true;
						PredefinedDashStyleButton.LinePattern = style.Pattern;
					}
					else
					{
						CustomRadioButton.Checked = true;
					}
					m_bUpdating = false;
			}
		}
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

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.ColorButton = new NColorButton();
			this.FactorUpDown = new NNumericUpDown();
			this.PredefinedRadioButton = new NRadioButton();
			this.CustomRadioButton = new NRadioButton();
			this.LinePatternSelector = new NLinePatternImageSelector();
			this.DashAndStyleGroupBox = new NGroupBox();
			this.PredefinedDashStyleButton = new NDashStyleButton();
			this.label4 = new System.Windows.Forms.Label();
			this.LineJoinComboBox = new NComboBox();
			this.label6 = new System.Windows.Forms.Label();
			this.DashCapComboBox = new NComboBox();
			this.AppearanceGroupBox = new NGroupBox();
			this.LengthEditorUC = new NLengthEditorUC();
			this.CapAndJoinGroupBox = new NGroupBox();
			((System.ComponentModel.ISupportInitialize)(this.FactorUpDown)).BeginInit();
			this.DashAndStyleGroupBox.SuspendLayout();
			this.AppearanceGroupBox.SuspendLayout();
			this.CapAndJoinGroupBox.SuspendLayout();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 19);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(45, 23);
			this.label1.TabIndex = 0;
			this.label1.Text = "Color:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(7, 69);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(45, 20);
			this.label3.TabIndex = 4;
			this.label3.Text = "Factor:";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ColorButton
			// 
			this.ColorButton.ArrowClickOptions = false;
			this.ColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.ColorButton.Location = new System.Drawing.Point(58, 19);
			this.ColorButton.Name = "ColorButton";
			this.ColorButton.Size = new System.Drawing.Size(118, 23);
			this.ColorButton.TabIndex = 1;
			this.ColorButton.ColorChanged += new System.EventHandler(this.ColorButton_ColorChanged);
			// 
			// FactorUpDown
			// 
			this.FactorUpDown.Location = new System.Drawing.Point(87, 69);
			this.FactorUpDown.Maximum = new System.Decimal(new int[] {
																		256,
																		0,
																		0,
																		0});
			this.FactorUpDown.Minimum = new System.Decimal(new int[] {
																		1,
																		0,
																		0,
																		0});
			this.FactorUpDown.Name = "FactorUpDown";
			this.FactorUpDown.Size = new System.Drawing.Size(70, 20);
			this.FactorUpDown.TabIndex = 5;
			this.FactorUpDown.Value = new System.Decimal(new int[] {
																	1,
																	0,
																	0,
																	0});
			this.FactorUpDown.ValueChanged += new System.EventHandler(this.FactorUpDown_ValueChanged);
			// 
			// PredefinedRadioButton
			// 
			this.PredefinedRadioButton.Location = new System.Drawing.Point(8, 19);
			this.PredefinedRadioButton.Name = "PredefinedRadioButton";
			this.PredefinedRadioButton.Size = new System.Drawing.Size(77, 24);
			this.PredefinedRadioButton.TabIndex = 0;
			this.PredefinedRadioButton.Text = "Predefined";
			this.PredefinedRadioButton.CheckedChanged += new System.EventHandler(this.PredefinedRadioButton_CheckedChanged);
			// 
			// CustomRadioButton
			// 
			this.CustomRadioButton.Location = new System.Drawing.Point(8, 43);
			this.CustomRadioButton.Name = "CustomRadioButton";
			this.CustomRadioButton.Size = new System.Drawing.Size(65, 24);
			this.CustomRadioButton.TabIndex = 2;
			this.CustomRadioButton.Text = "Custom";
			this.CustomRadioButton.CheckedChanged += new System.EventHandler(this.CustomRadioButton_CheckedChanged);
			// 
			// nLinePatternImageSelector1
			// 
			this.LinePatternSelector.AcceptDeleteButton = false;
			this.LinePatternSelector.AcceptEnterKey = false;
			this.LinePatternSelector.AllowMultipleSelection = false;
			this.LinePatternSelector.LayoutStrategy = LayoutStrategy.lsHorizontalOverflow;
			this.LinePatternSelector.Location = new System.Drawing.Point(73, 49);
			this.LinePatternSelector.LockInvalidate = false;
			this.LinePatternSelector.MaxColCount = 8;
			this.LinePatternSelector.MaxRowCount = 8;
			this.LinePatternSelector.Name = "nLinePatternImageSelector1";
			this.LinePatternSelector.PanelDistance = new System.Drawing.Size(1, 1);
			this.LinePatternSelector.PanelSize = new System.Drawing.Size(11, 11);
			this.LinePatternSelector.RespondToKeyboardEvents = true;
			this.LinePatternSelector.RespondToMouseEvents = true;
			this.LinePatternSelector.SelectedPanel = null;
			this.LinePatternSelector.SelectedPanelIndex = -1;
			this.LinePatternSelector.Size = new System.Drawing.Size(194, 11);
			this.LinePatternSelector.TabIndex = 3;
			this.LinePatternSelector.SelectedItemChanged += new System.EventHandler(this.LinePatternSelector_SelectedItemChanged);
			// 
			// DashAndStyleGroupBox
			// 
			this.DashAndStyleGroupBox.Controls.Add(this.LinePatternSelector);
			this.DashAndStyleGroupBox.Controls.Add(this.CustomRadioButton);
			this.DashAndStyleGroupBox.Controls.Add(this.PredefinedRadioButton);
			this.DashAndStyleGroupBox.Controls.Add(this.label3);
			this.DashAndStyleGroupBox.Controls.Add(this.FactorUpDown);
			this.DashAndStyleGroupBox.Controls.Add(this.PredefinedDashStyleButton);
			this.DashAndStyleGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.DashAndStyleGroupBox.ImageIndex = 0;
			this.DashAndStyleGroupBox.Location = new System.Drawing.Point(0, 82);
			this.DashAndStyleGroupBox.Name = "DashAndStyleGroupBox";
			this.DashAndStyleGroupBox.Size = new System.Drawing.Size(272, 98);
			this.DashAndStyleGroupBox.TabIndex = 1;
			this.DashAndStyleGroupBox.TabStop = false;
			this.DashAndStyleGroupBox.Text = "Dash style";
			// 
			// PredefinedDashStyleButton
			// 
			this.PredefinedDashStyleButton.ArrowClickOptions = false;
			this.PredefinedDashStyleButton.LinePattern = LinePattern.DashStyleSolid;
			this.PredefinedDashStyleButton.Location = new System.Drawing.Point(87, 20);
			this.PredefinedDashStyleButton.Name = "PredefinedDashStyleButton";
			this.PredefinedDashStyleButton.Size = new System.Drawing.Size(177, 23);
			this.PredefinedDashStyleButton.TabIndex = 1;
			this.PredefinedDashStyleButton.LinePatternChanged += new System.EventHandler(this.PredefinedDashStyleButton_LinePatternChanged);
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 48);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(65, 17);
			this.label4.TabIndex = 2;
			this.label4.Text = "Line join:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// LineJoinComboBox
			// 
			this.LineJoinComboBox.Location = new System.Drawing.Point(87, 44);
			this.LineJoinComboBox.Name = "LineJoinComboBox";
			this.LineJoinComboBox.Size = new System.Drawing.Size(114, 21);
			this.LineJoinComboBox.TabIndex = 3;
			this.LineJoinComboBox.SelectedIndexChanged += new System.EventHandler(this.LineJoinComboBox_SelectedIndexChanged);
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(8, 22);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(65, 19);
			this.label6.TabIndex = 0;
			this.label6.Text = "Dash cap:";
			// 
			// DashCapComboBox
			// 
			this.DashCapComboBox.Location = new System.Drawing.Point(87, 18);
			this.DashCapComboBox.Name = "DashCapComboBox";
			this.DashCapComboBox.Size = new System.Drawing.Size(114, 21);
			this.DashCapComboBox.TabIndex = 1;
			this.DashCapComboBox.SelectedIndexChanged += new System.EventHandler(this.DashCapComboBox_SelectedIndexChanged);
			// 
			// AppearanceGroupBox
			// 
			this.AppearanceGroupBox.Controls.Add(this.LengthEditorUC);
			this.AppearanceGroupBox.Controls.Add(this.ColorButton);
			this.AppearanceGroupBox.Controls.Add(this.label1);
			this.AppearanceGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.AppearanceGroupBox.ImageIndex = 0;
			this.AppearanceGroupBox.Location = new System.Drawing.Point(0, 0);
			this.AppearanceGroupBox.Name = "AppearanceGroupBox";
			this.AppearanceGroupBox.Size = new System.Drawing.Size(272, 82);
			this.AppearanceGroupBox.TabIndex = 0;
			this.AppearanceGroupBox.TabStop = false;
			this.AppearanceGroupBox.Text = "Appearance";
			// 
			// LengthEditorUC
			// 
			this.LengthEditorUC.Location = new System.Drawing.Point(8, 52);
			this.LengthEditorUC.Name = "LengthEditorUC";
			this.LengthEditorUC.Size = new System.Drawing.Size(256, 24);
			this.LengthEditorUC.TabIndex = 2;
			// 
			// CapAndJoinGroupBox
			// 
			this.CapAndJoinGroupBox.Controls.Add(this.label4);
			this.CapAndJoinGroupBox.Controls.Add(this.DashCapComboBox);
			this.CapAndJoinGroupBox.Controls.Add(this.LineJoinComboBox);
			this.CapAndJoinGroupBox.Controls.Add(this.label6);
			this.CapAndJoinGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.CapAndJoinGroupBox.ImageIndex = 0;
			this.CapAndJoinGroupBox.Location = new System.Drawing.Point(0, 180);
			this.CapAndJoinGroupBox.Name = "CapAndJoinGroupBox";
			this.CapAndJoinGroupBox.Size = new System.Drawing.Size(272, 76);
			this.CapAndJoinGroupBox.TabIndex = 2;
			this.CapAndJoinGroupBox.TabStop = false;
			this.CapAndJoinGroupBox.Text = "Cap and Join";
			// 
			// NStrokeStyleEditorUC
			// 
			this.Controls.Add(this.CapAndJoinGroupBox);
			this.Controls.Add(this.DashAndStyleGroupBox);
			this.Controls.Add(this.AppearanceGroupBox);
			this.Name = "NStrokeStyleEditorUC";
			this.Size = new System.Drawing.Size(272, 256);
			this.Load += new System.EventHandler(this.NStrokeStyleEditorUC_Load);
			((System.ComponentModel.ISupportInitialize)(this.FactorUpDown)).EndInit();
			this.DashAndStyleGroupBox.ResumeLayout(false);
			this.AppearanceGroupBox.ResumeLayout(false);
			this.CapAndJoinGroupBox.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Exactly one of the predefined button and the custom selector is enabled at a time.
		/// </summary>
		void EnablePredefined(bool bEnable)
		{
			PredefinedDashStyleButton.Enabled = bEnable;
			LinePatternSelector.Enabled = !bEnable;
		}

		private void ColorButton_ColorChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void LinePatternSelector_SelectedItemChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void LineJoinComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void PredefinedRadioButton_CheckedChanged(object sender, System.EventArgs e)
		{
			EnablePredefined(PredefinedRadioButton.Checked);
			OnStyleChanged(sender, e);
		}

		private void CustomRadioButton_CheckedChanged(object sender, System.EventArgs e)
		{
			EnablePredefined(!CustomRadioButton.Checked);
			OnStyleChanged(sender, e);
		}

		private void NStrokeStyleEditorUC_Load(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);
			// The width editor is hooked here rather than in InitializeComponent, so width edits
			// only raise style changes after the control has loaded.
			LengthEditorUC.LengthChanged += new System.EventHandler(OnStyleChanged);

		}

		private void DashCapComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);		
		}

		private void FactorUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void PredefinedDashStyleButton_LinePatternChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}
	}
}
