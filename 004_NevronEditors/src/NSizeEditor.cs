using System;
using System.Runtime.CompilerServices;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// NSizeEditor form.
	/// </summary>
	public class NSizeEditor : NForm
	{
		private NButton OKButton;
		private NButton CloseButton;
		private NSizeEditorUC sizeEditorUC;

		private System.ComponentModel.Container components = null;
		/// <summary>
		/// The length editors take the given measurement system manager; designer setup runs first so
		/// the Cancel button exists before it is assigned.
		/// </summary>
		public NSizeEditor(NMeasurementSystemManager measurementSystemManager)
		{
			// Required designer support
			InitializeComponent();

			// Cancel button
			CancelButton = CloseButton;

			// Do not allow sizing
			Sizable = false;

			// No min/max btns
			MaximizeBox = false;
			MinimizeBox = false;

			// Hide the image
			ShowCaptionImage = false;

			// Both length editors take the manager before a size is set
			sizeEditorUC.SetMeasurementSystemManager(measurementSystemManager);
		}

		/// <summary>
		/// The size is held by the embedded size editor control, so reading it after the dialog
		/// closes returns whatever was last entered, even when Cancel was pressed.
		/// </summary>
		public NSizeL SizeL
		{
			get
			{
				return sizeEditorUC.SizeL;
			}
			set
			{
				sizeEditorUC.SizeL = value;
			}
		}

		// Clean up any resources being used.
		protected override void Dispose( bool disposing )
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		// Required method for Designer support - do not modify
		// the contents of this method with the code editor.
		private void InitializeComponent()
		{
			this.OKButton = new NButton();
			this.CloseButton = new NButton();
			this.sizeEditorUC = new NSizeEditorUC();
			this.SuspendLayout();
			this.OKButton.Location = new System.Drawing.Point(104, 64);
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 1;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
			this.CloseButton.Location = new System.Drawing.Point(184, 64);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 2;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
			this.sizeEditorUC.Location = new System.Drawing.Point(8, 8);
			this.sizeEditorUC.Name = "nSizeEditorUC1";
			this.sizeEditorUC.Size = new System.Drawing.Size(256, 48);
			this.sizeEditorUC.TabIndex = 0;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(266, 95);
			this.Controls.Add(this.sizeEditorUC);
			this.Controls.Add(this.CloseButton);
			this.Controls.Add(this.OKButton);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NSizeEditor";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Size editor";
			this.Load += new System.EventHandler(this.NSizeEditor_Load);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Setting DialogResult before Close lets ShowDialog callers tell OK apart from Cancel.
		/// </summary>
		private void OKButton_Click(object sender, System.EventArgs e)
		{
			// Accept the changes and close the form
			DialogResult = DialogResult.OK;
			Close ();
		}

		private void CloseButton_Click(object sender, System.EventArgs e)
		{
			// Cancel the changes and close the form
			DialogResult = DialogResult.Cancel;
			Close ();
		}

		private void NSizeEditor_Load(object sender, System.EventArgs e)
		{
			// Apply palette
			NUIManager.ApplyPalette(this);
		}
	}
}
