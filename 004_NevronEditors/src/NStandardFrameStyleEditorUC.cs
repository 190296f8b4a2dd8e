/*
 * A user control that shows a standard frame style across two tab pages, Bevels and Borders. Each
 * bevel has a style combo box, a length editor and light and dark color buttons, and each border
 * has a color button and a length editor. Reading Style builds a new NStandardFrameStyle from the
 * current control values. Assigning Style loads its values into the controls while the inherited
 * m_bUpdating flag is true. Every control change is routed to the inherited OnStyleChanged. The
 * two bevel-style handlers also enable or disable that bevel's other controls.
 */
namespace Nevron.Editors
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;

	using Nevron.Utility;
	using Nevron.Dom;
	using Nevron.GraphicsCore;
	using Nevron.UI.WinForm.Controls;
	
	/// <summary>
	/// User control for editing a NStandardFrameStyle.
	/// </summary>
	public class NStandardFrameStyleEditorUC : NStyleEditorUC
	{
		#region Fields
		/// <summary>
		/// Docked to fill the control; it holds the Bevels and Borders pages.
		/// </summary>
		private Nevron.UI.WinForm.Controls.NTabControl StandardFramePropertiesTabControl;
		private Nevron.UI.WinForm.Controls.NGroupBox nGroupBox1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private Nevron.UI.WinForm.Controls.NGroupBox nGroupBox2;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private Nevron.UI.WinForm.Controls.NTabPage BevelsTabPage;
		private Nevron.UI.WinForm.Controls.NTabPage BordersTabPage;
		private Nevron.UI.WinForm.Controls.NComboBox OuterBevelStyleComboBox;
		private Nevron.UI.WinForm.Controls.NComboBox InnerBevelStyleComboBox;
		private NLengthEditorUC InnerBevelLengthEditorUC;
		private NLengthEditorUC OuterBevelLengthEditorUC;
		private Nevron.UI.WinForm.Controls.NGroupBox nGroupBox3;
		private System.Windows.Forms.Label label7;
		private Nevron.UI.WinForm.Controls.NGroupBox nGroupBox4;
		private System.Windows.Forms.Label label8;
		private Nevron.UI.WinForm.Controls.NColorButton OuterBorderColorButton;
		private NLengthEditorUC OuterBorderLengthEditorUC;
		private Nevron.UI.WinForm.Controls.NColorButton InnerBorderColorButton;
		private NLengthEditorUC InnerBorderLengthEditorUC;
		private Nevron.UI.WinForm.Controls.NTabPage nTabPage1;
		private System.Windows.Forms.GroupBox groupBox1;
		private Nevron.UI.WinForm.Controls.NColorButton InnerBevelLightColorButton;
		private Nevron.UI.WinForm.Controls.NColorButton InnerBevelDarkColorButton;
		private Nevron.UI.WinForm.Controls.NColorButton OuterBevelLightColorButton;
		private Nevron.UI.WinForm.Controls.NColorButton OuterBevelDarkColorButton;
		/// <summary>
		/// Designer component container; Dispose releases it only when it is not null.
		/// </summary>
		private System.ComponentModel.Container components = null;
		#endregion

		#region Constructors
		public NStandardFrameStyleEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Enum.GetNames returns names ordered by underlying value, so a combo item's position
			// is used directly as the FrameBevelStyle value in Style. This holds only if the enum
			// values run 0, 1, 2 and so on.
			Array aFrameStyles = Enum.GetNames(typeof(FrameBevelStyle));
			for(int i = 0; i < aFrameStyles.Length; i++)
			{
				this.OuterBevelStyleComboBox.Items.Add((string)aFrameStyles.GetValue(i));
				this.InnerBevelStyleComboBox.Items.Add((string)aFrameStyles.GetValue(i));
			}
			// A zero minimum on each length spinner keeps negative lengths from being entered.
			this.OuterBevelLengthEditorUC.LengthValueNumericUpDown.Minimum = 0;
			this.InnerBevelLengthEditorUC.LengthValueNumericUpDown.Minimum = 0;
			this.OuterBorderLengthEditorUC.LengthValueNumericUpDown.Minimum = 0;
			this.InnerBorderLengthEditorUC.LengthValueNumericUpDown.Minimum = 0;
		}
		#endregion

		#region Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				// A fresh style is built on every read, so callers receive an independent object
				// that later UI edits do not change.
				NStandardFrameStyle style = new NStandardFrameStyle(); 
				style.OuterBevelStyle  = (FrameBevelStyle)this.OuterBevelStyleComboBox.SelectedIndex;
				style.OuterBevelLength = this.OuterBevelLengthEditorUC.Length;
				style.OuterBevelDarkColor = this.OuterBevelDarkColorButton.Color;
				style.OuterBevelLightColor= this.OuterBevelLightColorButton.Color;

				// Color assignment order differs from the outer bevel, but each property is set
				// independently.
				style.InnerBevelStyle = (FrameBevelStyle)this.InnerBevelStyleComboBox.SelectedIndex;
				style.InnerBevelLength = this.InnerBevelLengthEditorUC.Length;
				style.InnerBevelLightColor = this.InnerBevelLightColorButton.Color;
				style.InnerBevelDarkColor = this.InnerBevelDarkColorButton.Color;

				style.OuterBorderColor = this.OuterBorderColorButton.Color;
				style.OuterBorderLength= this.OuterBorderLengthEditorUC.Length;
				style.InnerBorderColor = this.InnerBorderColorButton.Color;
				style.InnerBorderLength= this.InnerBorderLengthEditorUC.Length;

				return style;
			}
			set
			{
				// The flag stays raised while the controls are filled, because each assignment
				// below can fire a change handler that calls OnStyleChanged.
				m_bUpdating = true;

				NStandardFrameStyle style;
				if(value == null)
					style = new NStandardFrameStyle();
				else
					style = (NStandardFrameStyle)value;

				// Setting SelectedIndex fires OnOuterBevelStyleChanged, so the enabled state
				// follows the loaded style. For example, a style with value 0 selects index 0 and
				// disables the length and color controls.
				this.OuterBevelStyleComboBox.SelectedIndex = (int)style.OuterBevelStyle;
				this.OuterBevelLengthEditorUC.Length = style.OuterBevelLength;
				this.OuterBevelDarkColorButton.Color = style.OuterBevelDarkColor;
				this.OuterBevelLightColorButton.Color = style.OuterBevelLightColor;	

				this.InnerBevelStyleComboBox.SelectedIndex = (int)style.InnerBevelStyle;
				this.InnerBevelLengthEditorUC.Length = style.InnerBevelLength;
				this.InnerBevelDarkColorButton.Color = style.InnerBevelDarkColor;
				this.InnerBevelLightColorButton.Color =  style.InnerBevelLightColor;
				
				this.OuterBorderColorButton.Color = style.OuterBorderColor;
				this.OuterBorderLengthEditorUC.Length = style.OuterBorderLength;
				this.InnerBorderColorButton.Color = style.InnerBorderColor;
				this.InnerBorderLengthEditorUC.Length = style.InnerBorderLength;

				m_bUpdating = false;
			}
		}
		#endregion

		#region Protected overridden
		/// <summary>
		/// On disposing, the designer container is released before the base class disposes.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.StandardFramePropertiesTabControl = new Nevron.UI.WinForm.Controls.NTabControl();
			this.BevelsTabPage = new Nevron.UI.WinForm.Controls.NTabPage();
			this.nGroupBox1 = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.OuterBevelStyleComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.OuterBevelLengthEditorUC = new NLengthEditorUC();
			this.label1 = new System.Windows.Forms.Label();
			this.OuterBevelLightColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.OuterBevelDarkColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.nGroupBox2 = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.InnerBevelStyleComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.label4 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.InnerBevelLengthEditorUC = new NLengthEditorUC();
			this.label6 = new System.Windows.Forms.Label();
			this.InnerBevelDarkColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.InnerBevelLightColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.BordersTabPage = new Nevron.UI.WinForm.Controls.NTabPage();
			this.nGroupBox3 = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.OuterBorderLengthEditorUC = new NLengthEditorUC();
			this.label7 = new System.Windows.Forms.Label();
			this.OuterBorderColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.nGroupBox4 = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.InnerBorderLengthEditorUC = new NLengthEditorUC();
			this.label8 = new System.Windows.Forms.Label();
			this.InnerBorderColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.nTabPage1 = new Nevron.UI.WinForm.Controls.NTabPage();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.StandardFramePropertiesTabControl.SuspendLayout();
			this.BevelsTabPage.SuspendLayout();
			this.nGroupBox1.SuspendLayout();
			this.nGroupBox2.SuspendLayout();
			this.BordersTabPage.SuspendLayout();
			this.nGroupBox3.SuspendLayout();
			this.nGroupBox4.SuspendLayout();
			this.SuspendLayout();
			// 
			// StandardFramePropertiesTabControl
			// 
			this.StandardFramePropertiesTabControl.Controls.Add(this.BevelsTabPage);
			this.StandardFramePropertiesTabControl.Controls.Add(this.BordersTabPage);
			this.StandardFramePropertiesTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.StandardFramePropertiesTabControl.Location = new System.Drawing.Point(0, 0);
			this.StandardFramePropertiesTabControl.Name = "StandardFramePropertiesTabControl";
			this.StandardFramePropertiesTabControl.SelectedIndex = 0;
			this.StandardFramePropertiesTabControl.Size = new System.Drawing.Size(280, 328);
			this.StandardFramePropertiesTabControl.TabIndex = 1;
			// 
			// BevelsTabPage
			// 
			this.BevelsTabPage.Controls.Add(this.nGroupBox1);
			this.BevelsTabPage.Controls.Add(this.nGroupBox2);
			this.BevelsTabPage.Name = "BevelsTabPage";
			this.BevelsTabPage.TabIndex = 1;
			this.BevelsTabPage.Text = "Bevels";
			// 
			// nGroupBox1
			// 
			this.nGroupBox1.Controls.Add(this.OuterBevelStyleComboBox);
			this.nGroupBox1.Controls.Add(this.label3);
			this.nGroupBox1.Controls.Add(this.label2);
			this.nGroupBox1.Controls.Add(this.OuterBevelLengthEditorUC);
			this.nGroupBox1.Controls.Add(this.label1);
			this.nGroupBox1.Controls.Add(this.OuterBevelLightColorButton);
			this.nGroupBox1.Controls.Add(this.OuterBevelDarkColorButton);
			this.nGroupBox1.Dock = System.Windows.Forms.DockStyle.Top;
			this.nGroupBox1.ImageIndex = 0;
			this.nGroupBox1.Location = new System.Drawing.Point(0, 144);
			this.nGroupBox1.Name = "nGroupBox1";
			this.nGroupBox1.Size = new System.Drawing.Size(268, 144);
			this.nGroupBox1.TabIndex = 0;
			this.nGroupBox1.TabStop = false;
			this.nGroupBox1.Text = "Outer bevel";
			// 
			// OuterBevelStyleComboBox
			// 
			this.OuterBevelStyleComboBox.Location = new System.Drawing.Point(56, 16);
			this.OuterBevelStyleComboBox.Name = "OuterBevelStyleComboBox";
			this.OuterBevelStyleComboBox.Size = new System.Drawing.Size(121, 21);
			this.OuterBevelStyleComboBox.TabIndex = 1;
			this.OuterBevelStyleComboBox.SelectedIndexChanged += new System.EventHandler(this.OnOuterBevelStyleChanged);
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 112);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(64, 23);
			this.label3.TabIndex = 5;
			this.label3.Text = "Dark color:";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 80);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(64, 23);
			this.label2.TabIndex = 3;
			this.label2.Text = "Light color:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// OuterBevelLengthEditorUC
			// 
			this.OuterBevelLengthEditorUC.Location = new System.Drawing.Point(8, 48);
			this.OuterBevelLengthEditorUC.Name = "OuterBevelLengthEditorUC";
			this.OuterBevelLengthEditorUC.Size = new System.Drawing.Size(256, 24);
			this.OuterBevelLengthEditorUC.TabIndex = 2;
			this.OuterBevelLengthEditorUC.LengthChanged += new System.EventHandler(this.OnOuterBevelLengthChanged);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(48, 21);
			this.label1.TabIndex = 0;
			this.label1.Text = "Style:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// OuterBevelLightColorButton
			// 
			this.OuterBevelLightColorButton.ArrowClickOptions = false;
			this.OuterBevelLightColorButton.Color = System.Drawing.Color.White;
			this.OuterBevelLightColorButton.Location = new System.Drawing.Point(80, 80);
			this.OuterBevelLightColorButton.Name = "OuterBevelLightColorButton";
			this.OuterBevelLightColorButton.Size = new System.Drawing.Size(104, 23);
			this.OuterBevelLightColorButton.TabIndex = 4;
			this.OuterBevelLightColorButton.ColorChanged += new System.EventHandler(this.OnBevelColorChanged);
			// 
			// OuterBevelDarkColorButton
			// 
			this.OuterBevelDarkColorButton.ArrowClickOptions = false;
			this.OuterBevelDarkColorButton.Color = System.Drawing.Color.White;
			this.OuterBevelDarkColorButton.Location = new System.Drawing.Point(80, 112);
			this.OuterBevelDarkColorButton.Name = "OuterBevelDarkColorButton";
			this.OuterBevelDarkColorButton.Size = new System.Drawing.Size(104, 23);
			this.OuterBevelDarkColorButton.TabIndex = 6;
			this.OuterBevelDarkColorButton.ColorChanged += new System.EventHandler(this.OnOuterBevelPropertyChanged);
			// 
			// nGroupBox2
			// 
			this.nGroupBox2.Controls.Add(this.InnerBevelStyleComboBox);
			this.nGroupBox2.Controls.Add(this.label4);
			this.nGroupBox2.Controls.Add(this.label5);
			this.nGroupBox2.Controls.Add(this.InnerBevelLengthEditorUC);
			this.nGroupBox2.Controls.Add(this.label6);
			this.nGroupBox2.Controls.Add(this.InnerBevelDarkColorButton);
			this.nGroupBox2.Controls.Add(this.InnerBevelLightColorButton);
			this.nGroupBox2.Dock = System.Windows.Forms.DockStyle.Top;
			this.nGroupBox2.ImageIndex = 0;
			this.nGroupBox2.Location = new System.Drawing.Point(0, 0);
			this.nGroupBox2.Name = "nGroupBox2";
			this.nGroupBox2.Size = new System.Drawing.Size(268, 144);
			this.nGroupBox2.TabIndex = 0;
			this.nGroupBox2.TabStop = false;
			this.nGroupBox2.Text = "Inner bevel";
			// 
			// InnerBevelStyleComboBox
			// 
			this.InnerBevelStyleComboBox.Location = new System.Drawing.Point(56, 16);
			this.InnerBevelStyleComboBox.Name = "InnerBevelStyleComboBox";
			this.InnerBevelStyleComboBox.Size = new System.Drawing.Size(121, 21);
			this.InnerBevelStyleComboBox.TabIndex = 1;
			this.InnerBevelStyleComboBox.SelectedIndexChanged += new System.EventHandler(this.OnInnerBevelStyleChanged);
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 112);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(64, 23);
			this.label4.TabIndex = 5;
			this.label4.Text = "Dark color:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(8, 80);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(64, 23);
			this.label5.TabIndex = 3;
			this.label5.Text = "Light color:";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// InnerBevelLengthEditorUC
			// 
			this.InnerBevelLengthEditorUC.Location = new System.Drawing.Point(8, 48);
			this.InnerBevelLengthEditorUC.Name = "InnerBevelLengthEditorUC";
			this.InnerBevelLengthEditorUC.Size = new System.Drawing.Size(256, 20);
			this.InnerBevelLengthEditorUC.TabIndex = 2;
			this.InnerBevelLengthEditorUC.LengthChanged += new System.EventHandler(this.OnInnerBevelLengthChanged);
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(8, 16);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(48, 21);
			this.label6.TabIndex = 0;
			this.label6.Text = "Style:";
			this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// InnerBevelDarkColorButton
			// 
			this.InnerBevelDarkColorButton.ArrowClickOptions = false;
			this.InnerBevelDarkColorButton.Color = System.Drawing.Color.White;
			this.InnerBevelDarkColorButton.Location = new System.Drawing.Point(80, 112);
			this.InnerBevelDarkColorButton.Name = "InnerBevelDarkColorButton";
			this.InnerBevelDarkColorButton.Size = new System.Drawing.Size(104, 23);
			this.InnerBevelDarkColorButton.TabIndex = 6;
			this.InnerBevelDarkColorButton.ColorChanged += new System.EventHandler(this.OnInnerBevelDarkColorChanged);
			// 
			// InnerBevelLightColorButton
			// 
			this.InnerBevelLightColorButton.ArrowClickOptions = false;
			this.InnerBevelLightColorButton.Color = System.Drawing.Color.White;
			this.InnerBevelLightColorButton.Location = new System.Drawing.Point(80, 80);
			this.InnerBevelLightColorButton.Name = "InnerBevelLightColorButton";
			this.InnerBevelLightColorButton.Size = new System.Drawing.Size(104, 23);
			this.InnerBevelLightColorButton.TabIndex = 4;
			this.InnerBevelLightColorButton.ColorChanged += new System.EventHandler(this.OnInnerBevelPropertyChanged);
			// 
			// BordersTabPage
			// 
			this.BordersTabPage.Controls.Add(this.nGroupBox3);
			this.BordersTabPage.Controls.Add(this.nGroupBox4);
			this.BordersTabPage.Name = "BordersTabPage";
			this.BordersTabPage.TabIndex = 0;
			this.BordersTabPage.Text = "Borders";
			// 
			// nGroupBox3
			// 
			this.nGroupBox3.Controls.Add(this.OuterBorderLengthEditorUC);
			this.nGroupBox3.Controls.Add(this.label7);
			this.nGroupBox3.Controls.Add(this.OuterBorderColorButton);
			this.nGroupBox3.Dock = System.Windows.Forms.DockStyle.Top;
			this.nGroupBox3.ImageIndex = 0;
			this.nGroupBox3.Location = new System.Drawing.Point(0, 136);
			this.nGroupBox3.Name = "nGroupBox3";
			this.nGroupBox3.Size = new System.Drawing.Size(268, 136);
			this.nGroupBox3.TabIndex = 0;
			this.nGroupBox3.TabStop = false;
			this.nGroupBox3.Text = "Outer border";
			// 
			// OuterBorderLengthEditorUC
			// 
			this.OuterBorderLengthEditorUC.Location = new System.Drawing.Point(8, 48);
			this.OuterBorderLengthEditorUC.Name = "OuterBorderLengthEditorUC";
			this.OuterBorderLengthEditorUC.Size = new System.Drawing.Size(256, 24);
			this.OuterBorderLengthEditorUC.TabIndex = 2;
			this.OuterBorderLengthEditorUC.LengthChanged += new System.EventHandler(this.OnOuterBorderLengthChanged);
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(8, 16);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(40, 23);
			this.label7.TabIndex = 0;
			this.label7.Text = "Color:";
			this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// OuterBorderColorButton
			// 
			this.OuterBorderColorButton.ArrowClickOptions = false;
			this.OuterBorderColorButton.Color = System.Drawing.Color.White;
			this.OuterBorderColorButton.Location = new System.Drawing.Point(56, 16);
			this.OuterBorderColorButton.Name = "OuterBorderColorButton";
			this.OuterBorderColorButton.Size = new System.Drawing.Size(112, 23);
			this.OuterBorderColorButton.TabIndex = 1;
			this.OuterBorderColorButton.ColorChanged += new System.EventHandler(this.OnOuterBorderPropertyChanged);
			// 
			// nGroupBox4
			// 
			this.nGroupBox4.Controls.Add(this.InnerBorderLengthEditorUC);
			this.nGroupBox4.Controls.Add(this.label8);
			this.nGroupBox4.Controls.Add(this.InnerBorderColorButton);
			this.nGroupBox4.Dock = System.Windows.Forms.DockStyle.Top;
			this.nGroupBox4.ImageIndex = 0;
			this.nGroupBox4.Location = new System.Drawing.Point(0, 0);
			this.nGroupBox4.Name = "nGroupBox4";
			this.nGroupBox4.Size = new System.Drawing.Size(268, 136);
			this.nGroupBox4.TabIndex = 1;
			this.nGroupBox4.TabStop = false;
			this.nGroupBox4.Text = "Inner border";
			// 
			// InnerBorderLengthEditorUC
			// 
			this.InnerBorderLengthEditorUC.Location = new System.Drawing.Point(8, 48);
			this.InnerBorderLengthEditorUC.Name = "InnerBorderLengthEditorUC";
			this.InnerBorderLengthEditorUC.Size = new System.Drawing.Size(256, 24);
			this.InnerBorderLengthEditorUC.TabIndex = 2;
			this.InnerBorderLengthEditorUC.LengthChanged += new System.EventHandler(this.OnInnerBorderLengthChanged);
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(8, 16);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(40, 23);
			this.label8.TabIndex = 0;
			this.label8.Text = "Color:";
			this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// InnerBorderColorButton
			// 
			this.InnerBorderColorButton.ArrowClickOptions = false;
			this.InnerBorderColorButton.Color = System.Drawing.Color.White;
			this.InnerBorderColorButton.Location = new System.Drawing.Point(56, 16);
			this.InnerBorderColorButton.Name = "InnerBorderColorButton";
			this.InnerBorderColorButton.Size = new System.Drawing.Size(112, 23);
			this.InnerBorderColorButton.TabIndex = 1;
			this.InnerBorderColorButton.ColorChanged += new System.EventHandler(this.OnInnerBorderPropertyChanged);
			// 
			// nTabPage1
			// 
			this.nTabPage1.Name = "nTabPage1";
			this.nTabPage1.TabIndex = 1;
			this.nTabPage1.Text = "NTabPage";
			// 
			// groupBox1
			// 
			this.groupBox1.Location = new System.Drawing.Point(80, 56);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "groupBox1";
			// 
			// NStandardFrameStyleEditorUC
			// 
			this.Controls.Add(this.StandardFramePropertiesTabControl);
			this.Name = "NStandardFrameStyleEditorUC";
			this.Size = new System.Drawing.Size(280, 328);
			this.StandardFramePropertiesTabControl.ResumeLayout(false);
			this.BevelsTabPage.ResumeLayout(false);
			this.nGroupBox1.ResumeLayout(false);
			this.nGroupBox2.ResumeLayout(false);
			this.BordersTabPage.ResumeLayout(false);
			this.nGroupBox3.ResumeLayout(false);
			this.nGroupBox4.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Event handlers
		private void OnOuterBevelStyleChanged(object sender, System.EventArgs e)
		{
			// Index 0, the first enum name, disables the length and both color controls for the
			// outer bevel. Any other index enables them.
			bool bEnable = this.OuterBevelStyleComboBox.SelectedIndex != 0;
			this.OuterBevelLengthEditorUC.Enabled = bEnable;
			this.OuterBevelLightColorButton.Enabled = bEnable;
			this.OuterBevelDarkColorButton.Enabled = bEnable;

			// The style-change notification is forwarded even when the controls are being
			// disabled.
			this.OnStyleChanged(sender, e);
		}
		/// <summary>
		/// Wired only to OuterBevelLightColorButton in InitializeComponent.
		/// </summary>
		private void OnBevelColorChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnInnerBevelStyleChanged(object sender, System.EventArgs e)
		{
			// Same rule as the outer bevel: index 0 disables the inner bevel's length and color
			// controls.
			bool bEnable = this.InnerBevelStyleComboBox.SelectedIndex != 0;
			this.InnerBevelLengthEditorUC.Enabled = bEnable;
			this.InnerBevelLightColorButton.Enabled = bEnable;
			this.InnerBevelDarkColorButton.Enabled = bEnable;

			this.OnStyleChanged(sender, e);
		}
		/// <summary>
		/// Each of the handlers from here on only forwards to OnStyleChanged. They are separate so
		/// that each control in InitializeComponent is wired to its own named method.
		/// </summary>
		private void OnOuterBevelLengthChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnInnerBevelLengthChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnOuterBorderLengthChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnInnerBorderLengthChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnInnerBorderPropertyChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnInnerBevelPropertyChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnOuterBevelPropertyChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		private void OnOuterBorderPropertyChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		/// <summary>
		/// Wired to InnerBevelDarkColorButton.
		/// </summary>
		private void OnInnerBevelDarkColorChanged(object sender, System.EventArgs e)
		{
			this.OnStyleChanged(sender, e);
		}
		#endregion
	}//END CLASS DEFINITION NStandardFrameStyleEditorUC
}//END NAMESPACE Nevron.Editors
