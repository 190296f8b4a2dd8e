/*
 * Modal dialog for editing an NMarginsL value. It hosts an NMarginsEditorUC that holds the value,
 * and the Margins property reads and writes straight through to that control. OK and Cancel each
 * set DialogResult and close the form, and the caller reads Margins after OK. The palette is
 * applied when the form loads.
 */
#region Using directives

using System;

using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;
using Nevron.Utility;
using Nevron.GraphicsCore;

#endregion

namespace Nevron.Editors
{
	#region MarginsEditor
	public class NMarginsEditor : NForm
	{
		#region Constructors
		public NMarginsEditor(NMeasurementSystemManager measurementSystemManager)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Assigning CancelButton lets the Escape key trigger the same handler as the Cancel
			// button.
			CancelButton = CloseButton;
			Sizable = false;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowCaptionImage = false;
			// This must come after InitializeComponent, because the margins control is only
			// created there.
			m_NMarginsEditorUC.InitMeasurementSystemManager(measurementSystemManager);
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Gets or sets the margins of the NMarginsEditor
		/// </summary>
		public NMarginsL Margins
		{
			get
			{
				// The form stores no copy of its own, so the value reflects whatever the user has
				// entered in the control.
				return m_NMarginsEditorUC.Margins;
			}
			set
			{
				m_NMarginsEditorUC.Margins = value;
			}
		}
		#endregion

		#region Implementation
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
		private void InitializeComponent()
		{ 
			this.m_NMarginsEditorUC = new Nevron.Editors.NMarginsEditorUC();
			this.OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();
			// 
			// m_NMarginsEditorUC
			// 
			this.m_NMarginsEditorUC.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(191)), ((System.Byte)(219)), ((System.Byte)(255)));
			this.m_NMarginsEditorUC.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(22)), ((System.Byte)(65)), ((System.Byte)(181)));
			this.m_NMarginsEditorUC.Location = new System.Drawing.Point(8, 8);
			this.m_NMarginsEditorUC.Name = "nMarginsEditorUC1";
			this.m_NMarginsEditorUC.Size = new System.Drawing.Size(256, 96);
			this.m_NMarginsEditorUC.TabIndex = 0;
			// 
			// OKButton
			// 
			this.OKButton.Location = new System.Drawing.Point(104, 112);
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 1;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OnOkButtonClick);
			// 
			// CloseButton
			// 
			this.CloseButton.Location = new System.Drawing.Point(184, 112);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 2;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.OnCloseButtonClick);
			// 
			// NMarginsEditor
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(270, 143);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                           this.CloseButton,
                                                                           this.OKButton,
                                                                           this.m_NMarginsEditorUC});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NMarginsEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Margins editor";
			this.Load += new System.EventHandler(this.OnLoad);
			this.ResumeLayout(false);

		}
		#endregion

		#region Handlers
		private void OnOkButtonClick(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
		private void OnCloseButtonClick(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		private void OnLoad(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);
		}
		#endregion

		#region Fields
		private NMarginsEditorUC m_NMarginsEditorUC;

		private NButton OKButton;
		private NButton CloseButton;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		#endregion
	}
	#endregion
}
