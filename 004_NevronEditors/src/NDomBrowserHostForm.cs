/*
 * Dialog that hosts one DOM node browser control in a fill-docked panel above an OK/Cancel button
 * strip. HostBrowser swaps in a new browser and moves the double-click subscription from the old
 * one to it, so a double-click on the selected object acts like OK. OK and Cancel set DialogResult
 * and close the form. On load the palette is applied and focus moves to the hosted browser.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.UI.WinForm.Controls;

using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	// Class NDomBrowserHostForm
	public class NDomBrowserHostForm : NForm
	{
		#region Constructors
		public NDomBrowserHostForm()
		{
			InitializeComponent();
			// Pressing Escape clicks the Cancel button.
			this.CancelButton = CloseButton;
			this.ShowCaptionImage = false;
		}
		#endregion

		#region Interface
		public void HostBrowser(INDomNodeBrowser browser)
		{
			if(this.m_Panel.Controls.Count > 0)
			{
				// Assumes the panel's first control is the previous browser; a control that is not
				// an INDomNodeBrowser would cause a NullReferenceException here.
				INDomNodeBrowser oldBrowser = this.m_Panel.Controls[0] as INDomNodeBrowser;
				// Unsubscribing stops a replaced browser from still closing this dialog on
				// double-click.
				oldBrowser.SelectedObjectDoubleClicked -= new EventHandler(this.m_Browser_SelectedObjectDoubleClicked);
				this.m_Panel.Controls.Clear();
			}

			this.m_Browser = browser;
			// The browser must also be a Control. Otherwise controlBrowser is null and setting
			// Dock throws.
			Control controlBrowser = browser as Control;
			browser.SelectedObjectDoubleClicked += new EventHandler(this.m_Browser_SelectedObjectDoubleClicked);
            controlBrowser.Dock = DockStyle.Fill;
			this.m_Panel.Controls.Add(controlBrowser);
		}
		#endregion

		#region Windows Form Designer generated code
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		
		private void InitializeComponent()
		{
			this.panel1 = new System.Windows.Forms.Panel();
			this.CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_Panel = new System.Windows.Forms.Panel();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.CloseButton);
			this.panel1.Controls.Add(this.OKButton);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panel1.Location = new System.Drawing.Point(0, 325);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(352, 40);
			this.panel1.TabIndex = 0;
			// 
			// CloseButton
			// 
			this.CloseButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.CloseButton.Location = new System.Drawing.Point(272, 8);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 1;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.Cancel_Handler);
			// 
			// OKButton
			// 
			this.OKButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.OKButton.Location = new System.Drawing.Point(192, 8);
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 0;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OK_Handler);
			// 
			// m_Panel
			// 
			this.m_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_Panel.Location = new System.Drawing.Point(0, 0);
			this.m_Panel.Name = "BrowserHostPanel";
			this.m_Panel.Size = new System.Drawing.Size(352, 325);
			this.m_Panel.TabIndex = 1;
			// 
			// NDomBrowserHostForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(352, 365);
			this.Controls.Add(this.m_Panel);
			this.Controls.Add(this.panel1);
			this.Name = "NDomBrowserHostForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "NDomBrowserHostForm";
			this.Load += new System.EventHandler(this.NDomBrowserHostForm_Load);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Implementation
		#region Handlers
		private void m_Browser_SelectedNodeChanged(object sender, System.EventArgs e)
		{
			this.OKButton.Enabled = m_Browser.SelectedNode != null;
		}
		private void m_Browser_SelectedObjectDoubleClicked(object sender, System.EventArgs e)
		{
			// Double-clicking the selected object accepts the dialog the same way OK does.
			this.OK_Handler(sender, e);
		}

		private void OK_Handler(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
		private void Cancel_Handler(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		private void NDomBrowserHostForm_Load(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);

			// Focus goes to the hosted browser so it takes keyboard input at once.
			if (m_Panel.Controls.Count > 0)
				m_Panel.Controls[0].Focus();

		}
		#endregion
		#endregion

		#region Fields
		private INDomNodeBrowser			m_Browser;
		private Panel				panel1;
		private NButton				OKButton;
		private NButton				CloseButton;
		private Panel				m_Panel;
		private Container components = null;
		#endregion

	};

}
