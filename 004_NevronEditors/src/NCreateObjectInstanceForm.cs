/*
 * Shows a fixed-size dialog that lists the types from an NInstanceList and, on OK or a
 * double-click, creates an instance of the chosen type with Activator.CreateInstance. A caller
 * shows the dialog and, once it closes with DialogResult.OK, reads NewObject, which is null if no
 * item was ever selected.
 */
namespace Nevron.Editors
{
    #region NCreateObjectInstanceForm
    public class NCreateObjectInstanceForm : Nevron.UI.WinForm.Controls.NForm
	{		
		#region Constructors
		public NCreateObjectInstanceForm(NInstanceList typeInstanceInfoCollection)
		{
			InitializeComponent();
			// Pressing Esc clicks CloseButton, so the dialog ends with DialogResult.Cancel just as
			// it does from the button.
			CancelButton  = CloseButton;
			Sizable       = false;
			MaximizeBox   = false;
			MinimizeBox   = false;
			ShowCaptionImage = false;
			// The OK handler expects every item added here to be an NListBoxItem whose Tag holds a
			// System.Type.
			typeInstanceInfoCollection.FillListBox(AvailableTypesListBox);
		}
		#endregion

		#region Public API
		public object NewObject
		{
			get{return m_oNewObject;}
		}
		#endregion
		#region Event Handlers
		private void OKButton_Click(object sender, System.EventArgs e)
		{
			if(AvailableTypesListBox.SelectedItem != null)
			{
				// CreateInstance uses the type's public parameterless constructor and throws if
				// there is none.
				m_oNewObject = System.Activator.CreateInstance((System.Type)((Nevron.UI.WinForm.Controls.NListBoxItem)AvailableTypesListBox.SelectedItem).Tag);
			}										   
			
			this.DialogResult = System.Windows.Forms.DialogResult.OK;
			Close();
		}

		private void CloseButton_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			Close();
		}

		private void AvailableTypesListBox_DoubleClick(object sender, System.EventArgs e)
		{
			if(AvailableTypesListBox.SelectedItem != null)
			{
				OKButton_Click(sender, e);
			}
		}
		private void NCreateObjectInstanceForm_Load(object sender, System.EventArgs e)
		{
			Nevron.UI.WinForm.Controls.NUIManager.ApplyPalette(this);
		}
		#endregion
		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		
		private void InitializeComponent()
		{
			this.AvailableTypesListBox = new Nevron.UI.WinForm.Controls.NListBox();
			this.OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();
			// 
			// AvailableTypesListBox
			// 
			this.AvailableTypesListBox.Location = new System.Drawing.Point(8, 8);
			this.AvailableTypesListBox.Name = "AvailableTypesListBox";
			this.AvailableTypesListBox.Size = new System.Drawing.Size(272, 284);
			this.AvailableTypesListBox.TabIndex = 0;
			this.AvailableTypesListBox.DoubleClick += new System.EventHandler(this.AvailableTypesListBox_DoubleClick);
			// 
			// OKButton
			// 
			this.OKButton.Location = new System.Drawing.Point(128, 304);
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 1;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
			// 
			// CloseButton
			// 
			this.CloseButton.Location = new System.Drawing.Point(208, 304);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 2;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
			// 
			// NCreateObjectInstanceForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(296, 335);
			this.Controls.Add(this.CloseButton);
			this.Controls.Add(this.OKButton);
			this.Controls.Add(this.AvailableTypesListBox);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NCreateObjectInstanceForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "NCreateObjectInstanceForm";
			this.Load += new System.EventHandler(this.NCreateObjectInstanceForm_Load);
			this.ResumeLayout(false);
		}
		#endregion

		#region Fields
		Nevron.UI.WinForm.Controls.NButton OKButton;
		Nevron.UI.WinForm.Controls.NButton CloseButton;
		Nevron.UI.WinForm.Controls.NListBox AvailableTypesListBox;
		object			m_oNewObject;   
		System.ComponentModel.Container components;
		#endregion
	}
	#endregion
}
