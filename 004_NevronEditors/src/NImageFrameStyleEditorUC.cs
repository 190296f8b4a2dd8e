/*
 * A WinForms editor control that shows an image frame style on two tab pages, Appearance and Size,
 * and builds a style back from them. The constructor fills the frame type combo from the enum's
 * names, and the Style getter and setter cast between combo index and enum value. The setter
 * pushes each style property into its control while m_bUpdating is set, then hands the style to
 * DecomposeStyle. The getter builds a new style from the controls and passes it to ComposeStyle.
 * Each control's change event is forwarded to OnStyleChanged.
 */
using System;
using System.Drawing;
using System.ComponentModel;

namespace Nevron.Editors
{
	public class NImageFrameStyleEditorUC : NCompositeStyleEditorUC
	{
		#region Constructor
		public NImageFrameStyleEditorUC()
		{
			InitializeComponent();

			// get the available frame types
			Array values = System.Enum.GetNames(typeof(Nevron.GraphicsCore.ImageFrameType));

			// GetNames returns names ordered by their underlying values, so item i here is what
			// the Style getter and setter read as the enum value i.
			for(int i = 0; i < values.Length; i++)
			{
                m_FrameTypeCombo.Items.Add((string)values.GetValue(i));
			}
		}
		/// <summary>
		/// The components container is released only on an explicit dispose, before the base class
		/// cleans up the rest.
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
		#endregion
		
		#region Public Properties
		#region Style
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Nevron.Dom.INAttribute Style
		{
			get
			{
				// get the style
				Nevron.GraphicsCore.NImageFrameStyle style = new Nevron.GraphicsCore.NImageFrameStyle();

				// set the properties
				style.Type = (Nevron.GraphicsCore.ImageFrameType)m_FrameTypeCombo.SelectedIndex;
				// The numeric boxes hold decimals and the style stores floats, so each value is
				// narrowed here and widened back in the setter.
				style.OuterEdgePercent = (float)m_OuterEdgePercentUpDown.Value;
				style.InnerEdgePercent = (float)m_InnerEdgePercentUpDown.Value;
				style.BackgroundColor = m_BackgroundColorButton.Color;
				style.CornerMargins = m_CornerMarginsUC.Margins;
				style.TubeMargins = m_TubeMarginsUC.Margins;
				style.LightEffectSize = m_LightEffectUC.Length;
				style.LightColor = m_LightColorButton.Color;
				style.ShadowColor = m_ShadowColorButton.Color;
				
				// compose the style
				ComposeStyle(style);

				// Each read builds a new instance, so editing the returned object does not change
				// the controls; assign it back through the setter.
				return style;		
			}

			set
			{
				// The flag stays set while the controls below are filled, each of which fires a
				// change event that reaches OnStyleChanged. It is cleared only after
				// DecomposeStyle returns.
				m_bUpdating = true;

				// get the style
				Nevron.GraphicsCore.NImageFrameStyle style;

				// A null value shows the settings of a default-constructed style instead of
				// failing.
				if(value == null)
				{
					style = new Nevron.GraphicsCore.NImageFrameStyle();
				}
				else
				{
					// A non-null value of any other attribute type makes this cast throw
					// InvalidCastException.
					style = (Nevron.GraphicsCore.NImageFrameStyle)value;
				}

				// display the properties
				m_FrameTypeCombo.SelectedIndex = (int)style.Type;
				m_OuterEdgePercentUpDown.Value = (decimal)style.OuterEdgePercent;
				m_InnerEdgePercentUpDown.Value = (decimal)style.InnerEdgePercent;
				m_BackgroundColorButton.Color = style.BackgroundColor;
				m_TubeMarginsUC.Margins = style.TubeMargins;
				m_CornerMarginsUC.Margins = style.CornerMargins;
				m_LightEffectUC.Length = style.LightEffectSize;
				m_LightColorButton.Color = style.LightColor;
				m_ShadowColorButton.Color = style.ShadowColor;

				// decompose the style
				DecomposeStyle(style);

				m_bUpdating = false;
			}
		}
		#endregion
		#endregion
		
		#region Visual Components
		private Nevron.UI.WinForm.Controls.NTabPage m_AppearanceTabPage;
		private System.Windows.Forms.Label label4;
		private Nevron.UI.WinForm.Controls.NColorButton m_BackgroundColorButton;
		private System.ComponentModel.Container components = null;
		private Nevron.UI.WinForm.Controls.NTabPage m_TubesTabPage;
		private NMarginsEditorUC m_TubeMarginsUC;
		private System.Windows.Forms.Label label1;
		private Nevron.UI.WinForm.Controls.NComboBox m_FrameTypeCombo;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private Nevron.UI.WinForm.Controls.NNumericUpDown m_OuterEdgePercentUpDown;
		private Nevron.UI.WinForm.Controls.NNumericUpDown m_InnerEdgePercentUpDown;
		private Nevron.UI.WinForm.Controls.NGroupBox m_ShapePercentsGroup;
		private Nevron.UI.WinForm.Controls.NGroupBox nGroupBox3;
		private Nevron.UI.WinForm.Controls.NGroupBox nGroupBox4;
		private NMarginsEditorUC m_CornerMarginsUC;
		private System.Windows.Forms.GroupBox m_LightEffectGroup;
		private NLengthEditorUC m_LightEffectUC;
		private System.Windows.Forms.Label label6;
		private Nevron.UI.WinForm.Controls.NColorButton m_LightColorButton;
		private System.Windows.Forms.Label label7;
		private Nevron.UI.WinForm.Controls.NColorButton m_ShadowColorButton;
		private void InitializeComponent()
		{
            this.m_AppearanceTabPage = new Nevron.UI.WinForm.Controls.NTabPage();
            this.m_LightEffectGroup = new System.Windows.Forms.GroupBox();
            this.m_LightColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
            this.m_LightEffectUC = new Nevron.Editors.NLengthEditorUC();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.m_ShadowColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
            this.m_ShapePercentsGroup = new Nevron.UI.WinForm.Controls.NGroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.m_FrameTypeCombo = new Nevron.UI.WinForm.Controls.NComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.m_OuterEdgePercentUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
            this.m_InnerEdgePercentUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
            this.m_BackgroundColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
            this.label4 = new System.Windows.Forms.Label();
            this.m_TubesTabPage = new Nevron.UI.WinForm.Controls.NTabPage();
            this.nGroupBox4 = new Nevron.UI.WinForm.Controls.NGroupBox();
            this.m_CornerMarginsUC = new Nevron.Editors.NMarginsEditorUC();
            this.nGroupBox3 = new Nevron.UI.WinForm.Controls.NGroupBox();
            this.m_TubeMarginsUC = new Nevron.Editors.NMarginsEditorUC();
            this.StylePropertiesTabControl.SuspendLayout();
            this.m_AppearanceTabPage.SuspendLayout();
            this.m_LightEffectGroup.SuspendLayout();
            this.m_ShapePercentsGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_OuterEdgePercentUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_InnerEdgePercentUpDown)).BeginInit();
            this.m_TubesTabPage.SuspendLayout();
            this.nGroupBox4.SuspendLayout();
            this.nGroupBox3.SuspendLayout();
            // 
            // StylePropertiesTabControl
            // 
            this.StylePropertiesTabControl.Controls.Add(this.m_AppearanceTabPage);
            this.StylePropertiesTabControl.Controls.Add(this.m_TubesTabPage);
            this.StylePropertiesTabControl.Name = "StylePropertiesTabControl";
            this.StylePropertiesTabControl.SelectedIndex = 0;
            this.StylePropertiesTabControl.Size = new System.Drawing.Size(280, 328);
            // 
            // AppearanceTabPage
            // 
            this.m_AppearanceTabPage.Controls.Add(this.m_LightEffectGroup);
            this.m_AppearanceTabPage.Controls.Add(this.m_ShapePercentsGroup);
            this.m_AppearanceTabPage.Controls.Add(this.m_BackgroundColorButton);
            this.m_AppearanceTabPage.Controls.Add(this.label4);
            this.m_AppearanceTabPage.Name = "AppearanceTabPage";
            this.m_AppearanceTabPage.TabIndex = 0;
            this.m_AppearanceTabPage.Text = "Appearance";
            // 
            // LightEffectGroupBox
            // 
            this.m_LightEffectGroup.Controls.Add(this.m_LightColorButton);
            this.m_LightEffectGroup.Controls.Add(this.m_LightEffectUC);
            this.m_LightEffectGroup.Controls.Add(this.label6);
            this.m_LightEffectGroup.Controls.Add(this.label7);
            this.m_LightEffectGroup.Controls.Add(this.m_ShadowColorButton);
            this.m_LightEffectGroup.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_LightEffectGroup.Location = new System.Drawing.Point(0, 100);
            this.m_LightEffectGroup.Name = "LightEffectGroupBox";
            this.m_LightEffectGroup.Size = new System.Drawing.Size(268, 116);
            this.m_LightEffectGroup.TabIndex = 1;
            this.m_LightEffectGroup.TabStop = false;
            this.m_LightEffectGroup.Text = "Light effect";
            // 
            // LightColorButton
            // 
            this.m_LightColorButton.ArrowClickOptions = false;
            this.m_LightColorButton.Location = new System.Drawing.Point(128, 48);
            this.m_LightColorButton.Name = "LightColorButton";
            this.m_LightColorButton.Size = new System.Drawing.Size(128, 23);
            this.m_LightColorButton.TabIndex = 2;
            this.m_LightColorButton.ColorChanged += new System.EventHandler(this.m_LightColorButton_ColorChanged);
            // 
            // LightEffectUC
            // 
            this.m_LightEffectUC.Location = new System.Drawing.Point(8, 16);
            this.m_LightEffectUC.Name = "LightEffectLengthEditorUC";
            this.m_LightEffectUC.Size = new System.Drawing.Size(256, 24);
            this.m_LightEffectUC.TabIndex = 0;
            this.m_LightEffectUC.LengthChanged += new System.EventHandler(this.m_LightEffectUC_LengthChanged);
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(8, 48);
            this.label6.Name = "label6";
            this.label6.TabIndex = 1;
            this.label6.Text = "Light color:";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(8, 80);
            this.label7.Name = "label7";
            this.label7.TabIndex = 3;
            this.label7.Text = "Shadow color:";
            this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ShadowColorButton
            // 
            this.m_ShadowColorButton.ArrowClickOptions = false;
            this.m_ShadowColorButton.Location = new System.Drawing.Point(128, 80);
            this.m_ShadowColorButton.Name = "ShadowColorButton";
            this.m_ShadowColorButton.Size = new System.Drawing.Size(128, 23);
            this.m_ShadowColorButton.TabIndex = 4;
            this.m_ShadowColorButton.ColorChanged += new System.EventHandler(this.m_ShadowColorButton_ColorChanged);
            // 
            // m_ShapePercentsGroup
            // 
            this.m_ShapePercentsGroup.Controls.Add(this.label1);
            this.m_ShapePercentsGroup.Controls.Add(this.m_FrameTypeCombo);
            this.m_ShapePercentsGroup.Controls.Add(this.label2);
            this.m_ShapePercentsGroup.Controls.Add(this.label3);
            this.m_ShapePercentsGroup.Controls.Add(this.m_OuterEdgePercentUpDown);
            this.m_ShapePercentsGroup.Controls.Add(this.m_InnerEdgePercentUpDown);
            this.m_ShapePercentsGroup.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_ShapePercentsGroup.ImageIndex = 0;
            this.m_ShapePercentsGroup.Location = new System.Drawing.Point(0, 0);
            this.m_ShapePercentsGroup.Name = "nGroupBox1";
            this.m_ShapePercentsGroup.Size = new System.Drawing.Size(268, 100);
            this.m_ShapePercentsGroup.TabIndex = 0;
            this.m_ShapePercentsGroup.TabStop = false;
            this.m_ShapePercentsGroup.Text = "Shape";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(8, 16);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(100, 21);
            this.label1.TabIndex = 0;
            this.label1.Text = "Type:";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // TypeComboBox
            // 
            this.m_FrameTypeCombo.Location = new System.Drawing.Point(120, 16);
            this.m_FrameTypeCombo.Name = "TypeComboBox";
            this.m_FrameTypeCombo.Size = new System.Drawing.Size(136, 21);
            this.m_FrameTypeCombo.TabIndex = 1;
            this.m_FrameTypeCombo.SelectedIndexChanged += new System.EventHandler(this.m_FrameTypeCombo_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(8, 48);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(112, 20);
            this.label2.TabIndex = 2;
            this.label2.Text = "Outer edge percent:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(8, 72);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(104, 20);
            this.label3.TabIndex = 4;
            this.label3.Text = "Inner edge percent:";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // OuterEdgePercentNumericUpDown
            // 
            this.m_OuterEdgePercentUpDown.Location = new System.Drawing.Point(120, 48);
            this.m_OuterEdgePercentUpDown.Name = "OuterEdgePercentNumericUpDown";
            this.m_OuterEdgePercentUpDown.Size = new System.Drawing.Size(56, 20);
            this.m_OuterEdgePercentUpDown.TabIndex = 3;
            this.m_OuterEdgePercentUpDown.ValueChanged += new System.EventHandler(this.m_OuterEdgePercentUpDown_ValueChanged);
            // 
            // InnerEdgePercentNumericUpDown
            // 
            this.m_InnerEdgePercentUpDown.Location = new System.Drawing.Point(120, 72);
            this.m_InnerEdgePercentUpDown.Name = "InnerEdgePercentNumericUpDown";
            this.m_InnerEdgePercentUpDown.Size = new System.Drawing.Size(56, 20);
            this.m_InnerEdgePercentUpDown.TabIndex = 5;
            this.m_InnerEdgePercentUpDown.ValueChanged += new System.EventHandler(this.m_InnerEdgePercentUpDown_ValueChanged);
            // 
            // m_BackgroundColorButton
            // 
            this.m_BackgroundColorButton.ArrowClickOptions = false;
            this.m_BackgroundColorButton.Location = new System.Drawing.Point(128, 224);
            this.m_BackgroundColorButton.Name = "BackgroundColorButton";
            this.m_BackgroundColorButton.Size = new System.Drawing.Size(128, 23);
            this.m_BackgroundColorButton.TabIndex = 3;
            this.m_BackgroundColorButton.ColorChanged += new System.EventHandler(this.m_BackgroundColorButton_ColorChanged);
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(8, 224);
            this.label4.Name = "label4";
            this.label4.TabIndex = 2;
            this.label4.Text = "Background color:";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // TubesTabPage
            // 
            this.m_TubesTabPage.Controls.Add(this.nGroupBox4);
            this.m_TubesTabPage.Controls.Add(this.nGroupBox3);
            this.m_TubesTabPage.Name = "TubesTabPage";
            this.m_TubesTabPage.TabIndex = 0;
            this.m_TubesTabPage.Text = "Size";
            // 
            // nGroupBox4
            // 
            this.nGroupBox4.Controls.Add(this.m_CornerMarginsUC);
            this.nGroupBox4.Dock = System.Windows.Forms.DockStyle.Top;
            this.nGroupBox4.ImageIndex = 0;
            this.nGroupBox4.Location = new System.Drawing.Point(0, 120);
            this.nGroupBox4.Name = "nGroupBox4";
            this.nGroupBox4.Size = new System.Drawing.Size(268, 120);
            this.nGroupBox4.TabIndex = 1;
            this.nGroupBox4.TabStop = false;
            this.nGroupBox4.Text = "Corners";
            // 
            // CornerMarginsEditorUC
            // 
            this.m_CornerMarginsUC.Location = new System.Drawing.Point(8, 16);
            this.m_CornerMarginsUC.Name = "CornerMarginsEditorUC";
            this.m_CornerMarginsUC.Size = new System.Drawing.Size(256, 96);
            this.m_CornerMarginsUC.TabIndex = 0;
            this.m_CornerMarginsUC.MarginsChanged += new System.EventHandler(this.m_CornerMarginsUC_MarginsChanged);
            // 
            // nGroupBox3
            // 
            this.nGroupBox3.Controls.Add(this.m_TubeMarginsUC);
            this.nGroupBox3.Dock = System.Windows.Forms.DockStyle.Top;
            this.nGroupBox3.ImageIndex = 0;
            this.nGroupBox3.Location = new System.Drawing.Point(0, 0);
            this.nGroupBox3.Name = "nGroupBox3";
            this.nGroupBox3.Size = new System.Drawing.Size(268, 120);
            this.nGroupBox3.TabIndex = 0;
            this.nGroupBox3.TabStop = false;
            this.nGroupBox3.Text = "Tubes";
            // 
            // TubeMarginsEditorUC
            // 
            this.m_TubeMarginsUC.Location = new System.Drawing.Point(8, 16);
            this.m_TubeMarginsUC.Name = "TubeMarginsEditorUC";
            this.m_TubeMarginsUC.Size = new System.Drawing.Size(256, 96);
            this.m_TubeMarginsUC.TabIndex = 0;
            this.m_TubeMarginsUC.MarginsChanged += new System.EventHandler(this.m_TubeMarginsUC_MarginsChanged);
            // 
            // NImageFrameStyleEditorUC
            // 
            this.Name = "NImageFrameStyleEditorUC";
            this.Size = new System.Drawing.Size(280, 328);
            this.StylePropertiesTabControl.ResumeLayout(false);
            this.m_AppearanceTabPage.ResumeLayout(false);
            this.m_LightEffectGroup.ResumeLayout(false);
            this.m_ShapePercentsGroup.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_OuterEdgePercentUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_InnerEdgePercentUpDown)).EndInit();
            this.m_TubesTabPage.ResumeLayout(false);
            this.nGroupBox4.ResumeLayout(false);
            this.nGroupBox3.ResumeLayout(false);

		}
		#endregion

		#region Event Handlers
		/// <summary>
		/// Each handler passes its sender and arguments unchanged to OnStyleChanged, so a listener
		/// can tell from the sender which control changed.
		/// </summary>
		private void m_FrameTypeCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void m_OuterEdgePercentUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void m_ShadowColorButton_ColorChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void m_LightEffectUC_LengthChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}
		private void m_InnerEdgePercentUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}
		private void m_BackgroundColorButton_ColorChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}
		#endregion

        /// <summary>
        /// The margin and light color handlers follow the same pattern as the handlers above.
        /// </summary>
        private void m_TubeMarginsUC_MarginsChanged(object sender, System.EventArgs e)
        {
            OnStyleChanged(sender, e);
        }

        private void m_CornerMarginsUC_MarginsChanged(object sender, System.EventArgs e)
        {
            OnStyleChanged(sender, e);
        }

        private void m_LightColorButton_ColorChanged(object sender, System.EventArgs e)
        {
            OnStyleChanged(sender, e);
        }
	}
}
