/*
 * Shows a property page in a fixed dialog with a button strip docked at the bottom. The
 * constructor sizes the dialog from the page and puts the page in the fill panel. It adds Save and
 * Load buttons when the page asks for them and copies the page's palette. Every button delegates
 * its work to the page.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace Nevron.UI.WinForm.Controls
{
	[ToolboxItem(false)]
	[EditorBrowsable(EditorBrowsableState.Never)]
	[Browsable(false)]
	public class PropertyPageForm : NForm
	{
		#region Fields

		private System.ComponentModel.Container m_componentContainer;
		private Panel m_ButtonPanel;
		private Panel m_CustomPanel;
		private NButton m_btnOK;
		private NButton m_btnCancel;
		private NLineControl m_LineControl;
		private NButton m_btnDefault;
		internal NPropertyPage PropertyPage;
		#endregion Fields

		#region Constructors
        [EditorBrowsable(EditorBrowsableState.Never)]
        public PropertyPageForm(NPropertyPage page)
        {
            InitializeComponent();

            Sizable = false;
            ShowCaptionImage = false;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            PropertyPage = page;
            // The 10 covers the form's 5-pixel padding on each side. Example: a 300x200 page with
            // a 40-pixel button panel gives a 310x250 client area.
            ClientSize = new System.Drawing.Size( page.Width + 10, page.Height + 10 + m_ButtonPanel.Height);
            Text = page.m_sDescription;
            page.Dock = DockStyle.Fill;
            NPalette palete = page.GetPalette();

            page.Parent = m_CustomPanel;

            bool bShowSaveButton = page.ShowSaveButton();
            bool bShowLoadButton = page.ShowLoadButton();

            NButton btnSave = null;
            // Save sits at x=3, level with the Default button.
            if(bShowSaveButton)
            {
                btnSave = new NButton();

                btnSave.Text        =   "&Save";
                btnSave.Size        =   m_btnDefault.Size;
                
                btnSave.Location    =   new System.Drawing.Point(3,m_btnDefault.Top);

                btnSave.Click       +=  new EventHandler(this.OnSaveButtonClick);

                btnSave.Parent      =   m_ButtonPanel;
            }

            if(page.ShowLoadButton())
            {
                NButton btnLoad = new NButton();

                btnLoad.Text        =   "&Load";
                btnLoad.Size        =   m_btnDefault.Size;
                
                // Load follows Save with a 3-pixel gap. Example: Save spans 3 to 62, so Load
                // starts at 65, or at 3 when Save is absent.
                int x = (bShowSaveButton) ? (btnSave.Right + 3): 3;
                btnLoad.Location    =   new System.Drawing.Point(x,m_btnDefault.Top);

                btnLoad.Click       +=  new EventHandler(this.OnLoadButtonClick);

                btnLoad.Parent      =   m_ButtonPanel;
            }

            // The page's palette is copied onto the dialog after all child buttons exist.
            Palette.Copy(palete);
        }
		#endregion Constructors

		#region Disposal

        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
				if(m_componentContainer != null)
				{
					m_componentContainer.Dispose();
				}
            }
            base.Dispose( disposing );
        }
		#endregion Disposal

		#region Implementation

        internal override void ResetLayout()
        {
		}
		#endregion Implementation

		#region Event Handlers
		#region Private

        /// <summary>
        /// The page is told about the commit only after the dialog has been closed with OK.
        /// </summary>
        private void OnOkButtonClick(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;

            Close();

			PropertyPage.OnEditCommited();
        }

        private void OnCancelButtonClick(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;

            Close();
        }

        private void OnDefaultButtonClick(object sender, System.EventArgs e)
        {
            PropertyPage.SetDefaults();
        }

        private void OnSaveButtonClick(object sender, System.EventArgs e)
        {
            PropertyPage.OnSaveButton();
        }

        private void OnLoadButtonClick(object sender, System.EventArgs e)
        {
            PropertyPage.LoadFromFile();
        }
		#endregion Private
		#endregion Event Handlers

		#region Designer Generated Code

        /// <summary>
        /// OK is the AcceptButton and Cancel is the CancelButton, so Enter and Esc trigger them.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_ButtonPanel = new System.Windows.Forms.Panel();
            this.m_btnDefault = new NButton();
            this.m_LineControl = new NLineControl();
            this.m_btnCancel = new NButton();
            this.m_btnOK = new NButton();
            this.m_CustomPanel = new System.Windows.Forms.Panel();
            this.m_ButtonPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ButtonPanel
            // 
            this.m_ButtonPanel.Controls.Add(this.m_btnDefault);
            this.m_ButtonPanel.Controls.Add(this.m_LineControl);
            this.m_ButtonPanel.Controls.Add(this.m_btnCancel);
            this.m_ButtonPanel.Controls.Add(this.m_btnOK);
            this.m_ButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.m_ButtonPanel.DockPadding.All = 3;
            this.m_ButtonPanel.Location = new System.Drawing.Point(5, 275);
            this.m_ButtonPanel.Name = "panel1";
            this.m_ButtonPanel.Size = new System.Drawing.Size(344, 40);
            this.m_ButtonPanel.TabIndex = 1;
            // 
            // m_btnDefault
            // 
            this.m_btnDefault.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.m_btnDefault.Location = new System.Drawing.Point(155, 12);
            this.m_btnDefault.Name = "m_btnDefault";
            this.m_btnDefault.Size = new System.Drawing.Size(59, 23);
            this.m_btnDefault.TabIndex = 0;
            this.m_btnDefault.Text = "De&fault";
            this.m_btnDefault.Click += new System.EventHandler(this.OnDefaultButtonClick);
            // 
            // m_LineControl
            // 
            this.m_LineControl.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_LineControl.Location = new System.Drawing.Point(3, 3);
            this.m_LineControl.Name = "nLineControl1";
            this.m_LineControl.Size = new System.Drawing.Size(338, 2);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_btnCancel.Location = new System.Drawing.Point(279, 12);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(59, 23);
            this.m_btnCancel.TabIndex = 2;
            this.m_btnCancel.Text = "&Cancel";
            this.m_btnCancel.Click += new System.EventHandler(this.OnCancelButtonClick);
            // 
            // m_btnOK
            // 
            this.m_btnOK.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.m_btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_btnOK.Location = new System.Drawing.Point(217, 12);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(59, 23);
            this.m_btnOK.TabIndex = 1;
            this.m_btnOK.Text = "&OK";
            this.m_btnOK.Click += new System.EventHandler(this.OnOkButtonClick);
            // 
            // m_CustomPanel
            // 
            this.m_CustomPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_CustomPanel.Location = new System.Drawing.Point(5, 5);
            this.m_CustomPanel.Name = "m_CustomPanel";
            this.m_CustomPanel.Size = new System.Drawing.Size(344, 270);
            this.m_CustomPanel.TabIndex = 0;
            // 
            // PropertyPageForm
            // 
            this.AcceptButton = this.m_btnOK;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(354, 320);
            this.Controls.Add(this.m_CustomPanel);
            this.Controls.Add(this.m_ButtonPanel);
            this.DockPadding.All = 5;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "NPropertyPageForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.m_ButtonPanel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
		#endregion Designer Generated Code
    }
}
