/*
 * Edits a font style with a combo box of installed font family names and a point-size field. The
 * Style getter builds a new NFontStyle from the chosen name and size. The setter loads both
 * controls, adding a name the combo box lacks. Changes in either control go to OnStyleChanged.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Edits a font style: the font name (from the installed fonts) and its size in points.
	/// </summary>
	public class NFontStyleEditorUC : NStyleEditorUC
	{
		public NFontStyleEditorUC()
		{
			InitializeComponent();

			foreach(FontFamily family in FontFamily.Families)
			{
				m_FontNameComboBox.Items.Add(family.Name);
			}

			this.Style = new NFontStyle();
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				// With no item selected, the getter falls back to the text typed in the combo box.
				string name = m_FontNameComboBox.SelectedItem != null ? m_FontNameComboBox.SelectedItem.ToString() : m_FontNameComboBox.Text;
				return new NFontStyle(name, (float)m_SizeNumericUpDown.Value);
			}
			set
			{
				m_bUpdating = true;

				NFontStyle fontStyle = value as NFontStyle;
				if(fontStyle == null)
				{
					fontStyle = new NFontStyle();
				}

				// a font that is not installed is still shown by its name
				int index = m_FontNameComboBox.Items.IndexOf(fontStyle.Name);
				if(index < 0)
				{
					index = m_FontNameComboBox.Items.Add(fontStyle.Name);
				}
				m_FontNameComboBox.SelectedIndex = index;
				// The size field accepts 1 to 1000 points. Assigning a value outside that range
				// throws ArgumentOutOfRangeException.
				m_SizeNumericUpDown.Value = (decimal)fontStyle.EmSize.Value;

				m_bUpdating = false;
			}
		}

		private void InitializeComponent()
		{
			this.m_FontNameLabel = new System.Windows.Forms.Label();
			this.m_FontNameComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_SizeLabel = new System.Windows.Forms.Label();
			this.m_SizeNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			((System.ComponentModel.ISupportInitialize)(this.m_SizeNumericUpDown)).BeginInit();
			this.SuspendLayout();

			this.m_FontNameLabel.Location = new System.Drawing.Point(8, 8);
			this.m_FontNameLabel.Name = "FontNameLabel";
			this.m_FontNameLabel.Size = new System.Drawing.Size(72, 21);
			this.m_FontNameLabel.Text = "Font:";
			this.m_FontNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;

			this.m_FontNameComboBox.Location = new System.Drawing.Point(80, 8);
			this.m_FontNameComboBox.Name = "FontNameComboBox";
			this.m_FontNameComboBox.Size = new System.Drawing.Size(192, 21);
			this.m_FontNameComboBox.TabIndex = 0;
			this.m_FontNameComboBox.SelectedIndexChanged += new System.EventHandler(this.OnStyleChanged);

			this.m_SizeLabel.Location = new System.Drawing.Point(8, 40);
			this.m_SizeLabel.Name = "SizeLabel";
			this.m_SizeLabel.Size = new System.Drawing.Size(72, 21);
			this.m_SizeLabel.Text = "Size (pt):";
			this.m_SizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;

			this.m_SizeNumericUpDown.DecimalPlaces = 2;
			this.m_SizeNumericUpDown.Location = new System.Drawing.Point(80, 40);
			this.m_SizeNumericUpDown.Minimum = new decimal(1);
			this.m_SizeNumericUpDown.Maximum = new decimal(1000);
			this.m_SizeNumericUpDown.Name = "SizeNumericUpDown";
			this.m_SizeNumericUpDown.Size = new System.Drawing.Size(80, 20);
			this.m_SizeNumericUpDown.TabIndex = 1;
			this.m_SizeNumericUpDown.ValueChanged += new System.EventHandler(this.OnStyleChanged);

			this.Controls.Add(this.m_FontNameLabel);
			this.Controls.Add(this.m_FontNameComboBox);
			this.Controls.Add(this.m_SizeLabel);
			this.Controls.Add(this.m_SizeNumericUpDown);
			this.Name = "NFontStyleEditorUC";
			this.Size = new System.Drawing.Size(284, 72);
			((System.ComponentModel.ISupportInitialize)(this.m_SizeNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}

		private Label m_FontNameLabel;
		private NComboBox m_FontNameComboBox;
		private Label m_SizeLabel;
		private NNumericUpDown m_SizeNumericUpDown;
	}
}
