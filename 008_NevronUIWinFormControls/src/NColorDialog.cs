/*
 * A fixed-size modal color editor: an NColorPicker fills the left side, and two swatch labels on
 * the right show the color being picked (label3, under "New") above the color the dialog started
 * with (label4, under "Current"). SetColor seeds the picker and both swatches. Picker changes
 * repaint only the New swatch. The OK handler copies the picker's color into m_Color, which the
 * Color property returns, while Cancel closes without touching m_Color.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A very simple implementation of a color picker dialog.
	/// </summary>
	public class NColorDialog : Nevron.UI.WinForm.Controls.NForm
	{
		internal NColorPicker nColorPicker1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private NButton nButton1;
		private NButton nButton2;
        private Container components;
		/// <summary>
		/// Holds the committed color: written by SetColor and by the OK handler, and read back
		/// through Color after the dialog closes.
		/// </summary>
		internal Color m_Color;

		public NColorDialog(Color color):this()
		{
			SetColor(color);
		}
		public NColorDialog()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			Sizable = false;
			ShowCaptionImage = false;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			// Each picker change updates only the New swatch, so Current keeps showing the
			// starting color for comparison.
			nColorPicker1.ColorChanged += new EventHandler(OnColorChanged);
			Palette.Copy(NUIManager.m_Palette);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);
			// Both swatches are painted from m_Color again at load, so a color set before showing
			// the dialog is what both display.
			this.label4.BackColor = m_Color;
			this.label3.BackColor = m_Color;
		}
		internal void SetColor(Color c)
		{
			m_Color = c;
			nColorPicker1.SetColor(c);
			label4.BackColor = c;
			label3.BackColor = c;
		}
		internal override void CreatePaletteData()
		{
		}

		#region Properties

		/// <summary>
		/// Gets/Sets color
		/// </summary>
		public Color Color
		{
			get
			{
				return m_Color;
			}
			set
			{
				SetColor(value);
			}
		}
		#endregion
		#region Event Handlers
		private void OnCancelButton(object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close ();
		}
		private void OnColorChanged(object sender, EventArgs e)
		{
			// Only the New swatch follows the picker; m_Color is not touched until OK.
			label3.BackColor = nColorPicker1.Color;
		}
		private void OnOKButton(object sender, EventArgs e)
		{
			DialogResult = DialogResult.OK;
			// The picker's color is committed only here, so a dialog closed with Cancel still
			// reports the color it was given.
			m_Color = nColorPicker1.Color;
			Close ();
		}
		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.nColorPicker1 = new Nevron.UI.WinForm.Controls.NColorPicker();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.nButton1 = new Nevron.UI.WinForm.Controls.NButton();
			this.nButton2 = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();
			// 
			// nColorPicker1
			// 
			this.nColorPicker1.Location = new System.Drawing.Point(8, 8);
			this.nColorPicker1.Name = "nColorPicker1";
			this.nColorPicker1.Size = new System.Drawing.Size(280, 336);
			this.nColorPicker1.TabIndex = 0;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(304, 232);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(88, 23);
			this.label1.TabIndex = 1;
			this.label1.Text = "New";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(304, 320);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(88, 23);
			this.label2.TabIndex = 2;
			this.label2.Text = "Current";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(304, 256);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(88, 32);
			this.label3.TabIndex = 3;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(304, 288);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(88, 32);
			this.label4.TabIndex = 4;
			// 
			// nButton1
			// 
			this.nButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.nButton1.Location = new System.Drawing.Point(304, 8);
			this.nButton1.Name = "nButton1";
			this.nButton1.Size = new System.Drawing.Size(88, 24);
			this.nButton1.TabIndex = 1;
			this.nButton1.Text = "&OK";
			this.nButton1.Click += new System.EventHandler(this.OnOKButton);
			// 
			// nButton2
			// 
			this.nButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.nButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.nButton2.Location = new System.Drawing.Point(304, 40);
			this.nButton2.Name = "nButton2";
			this.nButton2.Size = new System.Drawing.Size(88, 24);
			this.nButton2.TabIndex = 2;
			this.nButton2.Text = "&Cancel";
			this.nButton2.Click += new System.EventHandler(this.OnCancelButton);
			// 
			// NColorDialog
			// 
			this.AcceptButton = this.nButton1;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.nButton2;
			this.ClientSize = new System.Drawing.Size(402, 351);
			this.Controls.Add(this.nButton2);
			this.Controls.Add(this.nButton1);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.nColorPicker1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NColorDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Edit Color";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
