/*
 * Shows a modal dialog that renames a toolbar. It edits the toolbar's Text through a text box
 * seeded with the current name. On load it takes the palette from the toolbar's manager. OK
 * rejects an empty name or any name already used by a toolbar in the manager's list, using an
 * exact, case-sensitive match. Otherwise it assigns the name and closes with DialogResult.OK.
 * Cancel closes without changing anything.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Controls
{
	internal class RenameToolbarForm : NForm
	{
	#region Constructors
		/// <summary>
		/// A toolbar without a manager is rejected up front, because both OnLoad and the OK check
		/// read toolbar.m_Manager.
		/// </summary>
		internal RenameToolbarForm(NToolbar tb)
		{
			if (tb.m_Manager == null)
				throw new ArgumentException("You may use this editor only when the toolbar has a valid NCommandBarsManager reference!");
			InitializeComponent();

			this.toolbar = tb;
			this.Sizable = false;
			this.ShowCaptionImage = false;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		}
	#endregion

	#region Overriden Methods
		protected override void Dispose(bool disposing )
	{
		if( disposing )
		{
			if( components != null )
				components.Dispose();
		}
		base.Dispose( disposing );
	}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);
			NUIManager.ApplyPalette(this, toolbar.m_Manager.m_Palette);
			m_Name.Text = toolbar.Text;
		}
	#endregion

	#region Non-Public Methods
		internal override void ApplyChanges()
		{
		}

		private void ButtonOKClick(object sender, System.EventArgs e)
		{
			if (m_Name.Text.Length == 0)
			{
				MessageBox.Show("Please, enter a toolbar name!", "Nevron CommandBars", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return ;
			}
			string name = m_Name.Text;

			NDockingToolbarCollection tbs = toolbar.m_Manager.m_Toolbars;
			int count = tbs.Count;
			// The current toolbar is compared too. Whether its own unchanged name counts as a
			// duplicate depends on whether it appears in m_Toolbars.
			for (int i = 0; i < count; i++)
			{
				NDockingToolbar t = tbs[i];
				if (t.Text == name)
				{
					MessageBox.Show("A toolbar with the same name already exists! Please, type another name!", "New Toolbar", MessageBoxButtons.OK, MessageBoxIcon.Error);
					m_Name.Select();
					return;
				}
			}

			// The new name is applied only after every check passes, so a rejected attempt leaves
			// the toolbar untouched.
			toolbar.Text = name;
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void ButtonCancelClick(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}

#region Windows Form Code
		private void InitializeComponent()
		{
			this.m_Name = new Nevron.UI.WinForm.Controls.NTextBox();
			this.m_CancelButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_OkButton = new Nevron.UI.WinForm.Controls.NButton();
			this.label1 = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// m_Name
			// 
			this.m_Name.Location = new System.Drawing.Point(8, 24);
			this.m_Name.Name = "m_Name";
			this.m_Name.Size = new System.Drawing.Size(239, 21);
			this.m_Name.TabIndex = 0;
			this.m_Name.Text = "";
			// 
			// m_CancelButton
			// 
			this.m_CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.m_CancelButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_CancelButton.Location = new System.Drawing.Point(167, 49);
			this.m_CancelButton.Name = "m_CancelButton";
			this.m_CancelButton.Size = new System.Drawing.Size(80, 24);
			this.m_CancelButton.TabIndex = 2;
			this.m_CancelButton.Text = "&Cancel";
			this.m_CancelButton.Click += new System.EventHandler(this.ButtonCancelClick);
			// 
			// m_OkButton
			// 
			this.m_OkButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_OkButton.Location = new System.Drawing.Point(84, 49);
			this.m_OkButton.Name = "m_OkButton";
			this.m_OkButton.Size = new System.Drawing.Size(80, 24);
			this.m_OkButton.TabIndex = 1;
			this.m_OkButton.Text = "&OK";
			this.m_OkButton.Click += new System.EventHandler(this.ButtonOKClick);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(100, 16);
			this.label1.TabIndex = 5;
			this.label1.Text = "Toolbar Name:";
			// 
			// RenameToolbarForm
			// 
			this.AcceptButton = this.m_OkButton;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.m_CancelButton;
			this.ClientSize = new System.Drawing.Size(255, 78);
			this.Controls.Add(this.m_Name);
			this.Controls.Add(this.m_CancelButton);
			this.Controls.Add(this.m_OkButton);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NRenameToolbarEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Rename Toolbar";
			this.ResumeLayout(false);
		}
		#endregion
		#endregion

	#region Members

		private NTextBox m_Name;
		private NButton m_CancelButton;
		private NButton m_OkButton;
		private System.Windows.Forms.Label label1;

		internal NToolbar toolbar;

		private System.ComponentModel.Container components = null;
		#endregion
	}
}
