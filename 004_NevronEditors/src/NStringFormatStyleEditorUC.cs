/*
 * Edits a string format style through four combos: string format type, text direction, and
 * horizontal and vertical alignment. The Style getter builds a fresh style from the selected
 * indices, and the setter selects indices from a style's values, so each combo's index must equal
 * the numeric value of its enum member. Every combo change is passed to the base class's
 * OnStyleChanged.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;
using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.Editors
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NStringFormatStyleEditorUC : NStyleEditorUC
	{		
        #region Constructors and destructor
		public NStringFormatStyleEditorUC()
		{
			InitializeComponent();

			// Enum.GetNames returns names ordered by value, so a name's position matches its value
			// only while the enum's values run 0, 1, 2 and so on without gaps.
			m_HorzAlignCombo.Items.AddRange(Enum.GetNames(typeof(HorzAlign)));
			m_VertAlignCombo.Items.AddRange(Enum.GetNames(typeof(VertAlign)));
			m_StringFormatEnumCombo.Items.AddRange(Enum.GetNames(typeof(StringFormatType)));
			m_TextDirectionCombo.FillFromEnum(typeof(TextDirection));
		}
        #endregion

		#region Overrides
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

		#region Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		public override INAttribute Style
		{
			// Each read builds a new NStringFormatStyle, so changes to the returned object do not
			// reach the combos.
			get
			{
				NStringFormatStyle style = new NStringFormatStyle();
					style.HorzAlign       = (HorzAlign)m_HorzAlignCombo.SelectedIndex;

					style.VertAlign       = (VertAlign)m_VertAlignCombo.SelectedIndex;

					style.StringFormatType = (StringFormatType)m_StringFormatEnumCombo.SelectedIndex;
					style.TextDirection    = (TextDirection)m_TextDirectionCombo.SelectedIndex;

				return style;
			}
			// A null value shows a new default style. Any other value must be an
			// NStringFormatStyle, or the cast throws. m_bUpdating is held during the four
			// assignments, each of which can raise SelectedIndexChanged and reach OnStyleChanged.
			set
			{				
				m_bUpdating = true ;

                NStringFormatStyle lStyle ;

				if (value == null)
				{
					lStyle = new NStringFormatStyle() ;
				}
				else
				{
                    lStyle = (NStringFormatStyle)value;
				}

				m_HorzAlignCombo.SelectedIndex       = (int)lStyle.HorzAlign;
				m_VertAlignCombo.SelectedIndex       = (int)lStyle.VertAlign;
				m_StringFormatEnumCombo.SelectedIndex = (int)lStyle.StringFormatType;
				m_TextDirectionCombo.SelectedIndex    = (int)lStyle.TextDirection;

				m_bUpdating = false ;                
			}
		}
		#endregion

		#region Initialization codes
		private void InitializeComponent()
		{
			this.m_AlignmentGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.m_VertAlignCombo = new Nevron.UI.WinForm.Controls.NComboBox();
				this.label4 = new System.Windows.Forms.Label();
				this.label5 = new System.Windows.Forms.Label();
				this.m_HorzAlignCombo = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_StringFormatEnumCombo = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_StrinFormaGroupBox = new System.Windows.Forms.GroupBox();
			this.m_TextDirectionGroupBox = new System.Windows.Forms.GroupBox();
				this.m_TextDirectionCombo = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_AlignmentGroupBox.SuspendLayout();
			this.m_StrinFormaGroupBox.SuspendLayout();
			this.m_TextDirectionGroupBox.SuspendLayout();
			this.SuspendLayout();
			// 
			// AlignmentGroupBox
			// 
			this.m_AlignmentGroupBox.Controls.Add(this.m_VertAlignCombo);
			this.m_AlignmentGroupBox.Controls.Add(this.label4);
			this.m_AlignmentGroupBox.Controls.Add(this.label5);
			this.m_AlignmentGroupBox.Controls.Add(this.m_HorzAlignCombo);
			this.m_AlignmentGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_AlignmentGroupBox.ImageIndex = 0;
			this.m_AlignmentGroupBox.Location = new System.Drawing.Point(0, 112);
			this.m_AlignmentGroupBox.Name = "AlignmentGroupBox";
			this.m_AlignmentGroupBox.Size = new System.Drawing.Size(280, 72);
			this.m_AlignmentGroupBox.TabIndex = 0;
			this.m_AlignmentGroupBox.TabStop = false;
			this.m_AlignmentGroupBox.Text = "Alignment";
			// 
			// VerticalAlignmentComboBox
			// 
			this.m_VertAlignCombo.Location = new System.Drawing.Point(80, 40);
			this.m_VertAlignCombo.Name = "VerticalAlignmentComboBox";
			this.m_VertAlignCombo.Size = new System.Drawing.Size(192, 21);
			this.m_VertAlignCombo.TabIndex = 3;
			this.m_VertAlignCombo.Text = "comboBox2";
			this.m_VertAlignCombo.SelectedIndexChanged += new System.EventHandler(this.m_VertAlignCombo_SelectedIndexChanged);
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 16);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(64, 23);
			this.label4.TabIndex = 0;
			this.label4.Text = "Horizontal:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(8, 40);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(72, 23);
			this.label5.TabIndex = 2;
			this.label5.Text = "Vertical:";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// HorizontalAlignmentComboBox
			// 
			this.m_HorzAlignCombo.Location = new System.Drawing.Point(80, 16);
			this.m_HorzAlignCombo.Name = "HorizontalAlignmentComboBox";
			this.m_HorzAlignCombo.Size = new System.Drawing.Size(192, 21);
			this.m_HorzAlignCombo.TabIndex = 1;
			this.m_HorzAlignCombo.Text = "comboBox1";
			this.m_HorzAlignCombo.SelectedIndexChanged += new System.EventHandler(this.m_HorzAlignCombo_SelectedIndexChanged);
			// 
			// StringFormatComboBox
			// 
			this.m_StringFormatEnumCombo.Location = new System.Drawing.Point(16, 24);
			this.m_StringFormatEnumCombo.Name = "StringFormatComboBox";
			this.m_StringFormatEnumCombo.Size = new System.Drawing.Size(256, 22);
			this.m_StringFormatEnumCombo.TabIndex = 0;
			this.m_StringFormatEnumCombo.Text = "nComboBox1";
			this.m_StringFormatEnumCombo.SelectedIndexChanged += new System.EventHandler(this.m_StringFormatEnumCombo_SelectedIndexChanged);
			// 
			// StringFormatTypeGroupBox
			// 
			this.m_StrinFormaGroupBox.Controls.Add(this.m_StringFormatEnumCombo);
			this.m_StrinFormaGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_StrinFormaGroupBox.Location = new System.Drawing.Point(0, 0);
			this.m_StrinFormaGroupBox.Name = "StringFormatTypeGroupBox";
			this.m_StrinFormaGroupBox.Size = new System.Drawing.Size(280, 56);
			this.m_StrinFormaGroupBox.TabIndex = 1;
			this.m_StrinFormaGroupBox.TabStop = false;
			this.m_StrinFormaGroupBox.Text = "String Format Type:";
			// 
			// TextDirectionGroupBox
			// 
			this.m_TextDirectionGroupBox.Controls.Add(this.m_TextDirectionCombo);
			this.m_TextDirectionGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_TextDirectionGroupBox.Location = new System.Drawing.Point(0, 56);
			this.m_TextDirectionGroupBox.Name = "TextDirectionGroupBox";
			this.m_TextDirectionGroupBox.Size = new System.Drawing.Size(280, 56);
			this.m_TextDirectionGroupBox.TabIndex = 2;
			this.m_TextDirectionGroupBox.TabStop = false;
			this.m_TextDirectionGroupBox.Text = "Text Direction:";
			// 
			// TextDirectionComboBox
			// 
			this.m_TextDirectionCombo.Location = new System.Drawing.Point(16, 24);
			this.m_TextDirectionCombo.Name = "TextDirectionComboBox";
			this.m_TextDirectionCombo.Size = new System.Drawing.Size(256, 22);
			this.m_TextDirectionCombo.TabIndex = 0;
			this.m_TextDirectionCombo.Text = "nComboBox1";
			this.m_TextDirectionCombo.SelectedIndexChanged += new System.EventHandler(this.m_TextDirectionCombo_SelectedIndexChanged);
			// 
			// NStringFormatStyleEditorUC
			// 
			this.Controls.Add(this.m_AlignmentGroupBox);
			this.Controls.Add(this.m_TextDirectionGroupBox);
			this.Controls.Add(this.m_StrinFormaGroupBox);
			this.Name = "NStringFormatStyleEditorUC";
			this.Size = new System.Drawing.Size(280, 184);
			this.Load += new System.EventHandler(this.OnLoad);
			this.m_AlignmentGroupBox.ResumeLayout(false);
			this.m_StrinFormaGroupBox.ResumeLayout(false);
			this.m_TextDirectionGroupBox.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		#region UI Event Handlers
		/// <summary>
		/// Each of the four combo handlers passes the change to OnStyleChanged, with the combo as
		/// sender.
		/// </summary>
		private void m_HorzAlignCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e) ;
		}

		private void m_VertAlignCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e) ;
		}

		private void m_StringFormatEnumCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e) ;
		}

		private void m_TextDirectionCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e) ;
		}
		private void OnLoad(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this) ;
		}
		#endregion
		
		#region Protected Members		
		private NGroupBox m_AlignmentGroupBox;
        private NComboBox m_VertAlignCombo;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;

        private NComboBox m_HorzAlignCombo;
		private NComboBox m_StringFormatEnumCombo ;
		private GroupBox m_StrinFormaGroupBox;
		private GroupBox m_TextDirectionGroupBox;
		private NComboBox m_TextDirectionCombo;
		private System.ComponentModel.Container components = null;
		#endregion
	}
}
