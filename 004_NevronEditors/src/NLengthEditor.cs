/*
 * A fixed-size modal dialog that wraps an NLengthEditorUC with OK and Cancel buttons. The caller
 * sets Length, shows the dialog, checks DialogResult and then reads Length back. Both buttons set
 * DialogResult before closing.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// NLengthEditor is a form for editing NLength properties.
	/// </summary>
	public class NLengthEditor : NForm
	{
		private NLengthEditorUC    m_LengthEditorUC;
		private Nevron.UI.WinForm.Controls.NButton m_OKButton;
		/// <summary>
		/// Set as the form's CancelButton, so Esc runs the same path as clicking Cancel.
		/// </summary>
		private Nevron.UI.WinForm.Controls.NButton CloseButton;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Initializes a new instance of the NLengthEditor class.
		/// </summary>
		public NLengthEditor(NMeasurementSystemManager measurementSystemManager)
		{
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			//Properties
			this.CancelButton = this.CloseButton;
			// These settings are applied after InitializeComponent, so they override the designer
			// values for the same properties.
			this.Sizable = false;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowCaptionImage = false;
			// the embedded editor shows the units of the given manager
			m_LengthEditorUC.m_MeasurementSystemManager = measurementSystemManager;
		}
		/// <summary>
		/// Reads and writes go straight through to the embedded editor; there is no separate stored
		/// copy.
		/// </summary>
		public NLength Length
		{
			get
			{
				return m_LengthEditorUC.Length;
			}
			set
			{
				m_LengthEditorUC.Length = value;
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
		private void InitializeComponent()
		{
			this.m_LengthEditorUC = new NLengthEditorUC();
			this.m_OKButton = new Nevron.UI.WinForm.Controls.NButton();
			CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();
			// 
			// nLengthEditorUC1
			// 
			this.m_LengthEditorUC.Location = new System.Drawing.Point(8, 8);
			this.m_LengthEditorUC.Name = "nLengthEditorUC1";
			this.m_LengthEditorUC.Size = new System.Drawing.Size(272, 24);
			this.m_LengthEditorUC.TabIndex = 0;
			this.m_OKButton.Location = new System.Drawing.Point(104, 48);
			this.m_OKButton.Name = "OKButton";
			this.m_OKButton.TabIndex = 1;
			this.m_OKButton.Text = "OK";
			this.m_OKButton.Click += new System.EventHandler(this.OnOkButtonClicked);
			this.CloseButton.Location = new System.Drawing.Point(184, 48);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 2;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.OnCancelButtonClicked);
			// 
			// NLengthEditor
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(266, 77);
			this.Controls.Add(this.CloseButton);
			this.Controls.Add(this.m_OKButton);
			this.Controls.Add(this.m_LengthEditorUC);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NLengthEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Length editor";
			this.Load += new System.EventHandler(OnLoad);
			this.ResumeLayout(false);

		}
		private void OnOkButtonClicked(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
		private void OnCancelButtonClicked(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		/// <summary>
		/// The palette is applied on Load rather than in the constructor, so it is set after all
		/// child controls exist.
		/// </summary>
		private void OnLoad(object sender, System.EventArgs e)
		{
			//apply palette
			NUIManager.ApplyPalette(this);
		}
	}
}
