/*
 * Hosts a pluggable INDomNodeEditor inside a dialog whose OK and Cancel buttons set DialogResult
 * and close it. Assigning DomNodeEditor stores the editor and, when it is a Control, docks it to
 * fill the host panel in place of whatever was there. Node reads and writes straight through that
 * editor, so DomNodeEditor must be set before Node is used. On load the form applies the UI
 * palette and gives focus to the hosted control.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron;
using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	#region NDomEditorHostForm
	public class NDomEditorHostForm : NForm
	{
		#region Constructors

		public NDomEditorHostForm()
        {
            // This call is required by the Windows.Forms Designer.
            this.InitializeComponent();

            this.ShowCaptionImage = false;
            // Escape clicks the Cancel button, which runs OnClickCancel, so keyboard dismissal
            // also yields DialogResult.Cancel.
            this.CancelButton = this.CloseButton;
        }

		#endregion

		#region Public Properties

		public INNode Node
		{
			get
			{
				return m_DomNodeEditor.Node;
			}
			set
			{
				m_DomNodeEditor.Node = value;
			}
		}

		public INDomNodeEditor DomNodeEditor
		{
			get
			{
				return m_DomNodeEditor
					;
			}
			set
			{
				m_DomNodeEditor = value;

				// An editor that is not a Control is stored but never shown; clearing first keeps
				// a single hosted control, which OnLoad focuses as Controls[0].
				Control control = m_DomNodeEditor as Control;
				if(control != null)
				{
					control.Dock = DockStyle.Fill;
					m_BrowserHostPanel.Controls.Clear();
					m_BrowserHostPanel.Controls.Add(control);
				}
			}
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( m_Container != null )
				{
					m_Container.Dispose();
				}
			}

			base.Dispose( disposing );
		}
		#endregion

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
        private void InitializeComponent()
        {
			this.m_BrowserHostPanel = new System.Windows.Forms.Panel();
			this.panel2 = new System.Windows.Forms.Panel();
			this.CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.panel2.SuspendLayout();
			this.SuspendLayout();
			// 
			// BrowserHostPanel
			// 
			this.m_BrowserHostPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_BrowserHostPanel.Location = new System.Drawing.Point(0, 0);
			this.m_BrowserHostPanel.Name = "BrowserHostPanel";
			this.m_BrowserHostPanel.Size = new System.Drawing.Size(712, 469);
			this.m_BrowserHostPanel.TabIndex = 0;
			// 
			// panel2
			// 
			this.panel2.Controls.Add(this.CloseButton);
			this.panel2.Controls.Add(this.OKButton);
			this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panel2.Location = new System.Drawing.Point(0, 469);
			this.panel2.Name = "panel2";
			this.panel2.Size = new System.Drawing.Size(712, 40);
			this.panel2.TabIndex = 1;
			// 
			// CloseButton
			// 
			this.CloseButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.CloseButton.Location = new System.Drawing.Point(632, 8);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 1;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.OnClickCancel);
			// 
			// OKButton
			// 
			this.OKButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.OKButton.Location = new System.Drawing.Point(552, 8);
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 0;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OnClickOK);
			// 
			// NDomEditorHostForm
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(712, 509);
			this.Controls.Add(this.m_BrowserHostPanel);
			this.Controls.Add(this.panel2);
			this.Name = "NDomEditorHostForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "NDomEditorHostForm";
			this.Load += new System.EventHandler(this.OnLoad);
			this.panel2.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion
        #region Event Handlers

		private void OnClickOK(object sender, System.EventArgs e)
		{
			// DialogResult is set before Close, so a ShowDialog caller can read OK.
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
		private void OnClickCancel(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		private void OnLoad(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);

			if(m_BrowserHostPanel.Controls.Count > 0)
			{
				m_BrowserHostPanel.Controls[0].Focus();
			}
		}

		#endregion

        private System.Windows.Forms.Panel m_BrowserHostPanel;
		private System.Windows.Forms.Panel panel2;
		private Nevron.UI.WinForm.Controls.NButton OKButton;
		private Nevron.UI.WinForm.Controls.NButton CloseButton;
		private INDomNodeEditor m_DomNodeEditor;
        private System.ComponentModel.Container m_Container = null;

	}
	#endregion
}
