/*
 * Property page for one NControlHostCommand. InspectProperites loads the command's values into the
 * editors while m_InPropertyManipulation is raised, so the change handlers don't write them back.
 * After that, width, height, bounds logic and begin-group edits go straight to the command. Text
 * is written only through the apply button, and while that button is enabled it also becomes the
 * form's AcceptButton.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.Dom;


namespace Nevron.UI.WinForm.Controls
{
	#region NControlHostCommandPropertyPage
	/// <summary>
	/// Summary description for NControlHostCommandPropertyPage.
	/// </summary>
	internal class NControlHostCommandPropertyPage : Nevron.UI.WinForm.Controls.NPropertyPage
	{
		#region Constructors and Destructors
		internal NControlHostCommandPropertyPage()
		{
			// This call is required by the Windows.Forms Form Designer.
			this.InitializeComponent();
			// Raised while the editors are set up, so any change events they fire here are
			// ignored.
			m_InPropertyManipulation++;
		
			this.edtWidth.Minimum = 20;
			this.edtWidth.Maximum = 1000; 

			this.edtHeight.Minimum = 20;
			this.edtHeight.Maximum = 1000;

			this.cmbBounds.Items.Clear();
			// Items are added in GetValues order; cmbBounds_SelectedIndexChanged turns the
			// selected index back into the enum and relies on this order.
			foreach(ExceedBoundsLogic n in Enum.GetValues(typeof(ExceedBoundsLogic)))
			{
				this.cmbBounds.Items.Add(n);
			}

			m_InPropertyManipulation--;
		}
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Methods
		#region Internal
		internal void InspectProperites(NControlHostCommand comm)
		{
			m_CurrentControlHostCommand = comm;

			// A null command hides the page and leaves the editors as they were.
			if(comm == null)
			{
				this.Visible = false;
				return;
			}

			this.Visible = true;
			m_InPropertyManipulation++;
			
			this.edtWidth.Value = comm.PrefferedWidth;
			this.edtHeight.Value = comm.PrefferedHeight;
			
			this.cmbBounds.SelectedItem = comm.ExceedBoundsLogic;
			this.m_chkBeginGroup.Checked = comm.m_Properties.BeginGroup;

			this.edtText.Text  = comm.ControlText;
			// The box now matches the command text, so there is nothing to apply.
			this.m_btnApplyText.Enabled = false;

			m_InPropertyManipulation--;
		}
		#endregion
		#region Event Handlers
		private void edtText_TextChanged(object sender, System.EventArgs e)
		{
			if(m_CurrentControlHostCommand == null || m_InPropertyManipulation != 0)
				return;

			// Enabled only while the typed text differs from the command's text.
			m_btnApplyText.Enabled = (edtText.Text != m_CurrentControlHostCommand.ControlText);
		}

		private void m_btnApplyText_Click(object sender, System.EventArgs e)
		{
			if(m_CurrentControlHostCommand == null || m_InPropertyManipulation != 0)
				return;

			m_CurrentControlHostCommand.m_Properties.Text = this.edtText.Text;
			m_btnApplyText.Enabled = false;
		}
		
		private void edtWidth_ValueChanged(object sender, System.EventArgs e)
		{
			if(m_CurrentControlHostCommand == null || m_InPropertyManipulation != 0)
				return;

			m_CurrentControlHostCommand.PrefferedWidth = (int)edtWidth.Value;
		}

		private void edtHeight_ValueChanged(object sender, System.EventArgs e)
		{
			if(m_CurrentControlHostCommand == null || m_InPropertyManipulation != 0)
				return;

			m_CurrentControlHostCommand.PrefferedHeight = (int)edtHeight.Value;
		}

		private void m_btnApplyText_EnabledChanged(object sender, System.EventArgs e)
		{
			System.Windows.Forms.Form form = this.FindForm();

			if(form == null)
				return;

			bool enabled = m_btnApplyText.Enabled;

			if(enabled)
			{
				if(m_AcceptButton == null)
				{
					// The form's original accept button is saved only once, so repeated enabling
					// does not overwrite it with this button.
					m_AcceptButton = form.AcceptButton; 
				}
				
				form.AcceptButton = this.m_btnApplyText; 
			}
			else
			{
				if(m_AcceptButton != null)
				{
					// Restores the saved button when apply is disabled, for example after applying
					// or after the text is typed back to match.
					form.AcceptButton = m_AcceptButton;
				}
			}
		}

		private void cmbBounds_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(m_InPropertyManipulation != 0)
				return;

			m_CurrentControlHostCommand.ExceedBoundsLogic = (ExceedBoundsLogic)this.cmbBounds.SelectedIndex;
		}

		private void m_chkBeginGroup_CheckedChanged(object sender, System.EventArgs e)
		{
			if(m_CurrentControlHostCommand == null || m_InPropertyManipulation != 0)
				return;

			m_CurrentControlHostCommand.m_Properties.BeginGroup = m_chkBeginGroup.Checked;
		}
		#endregion
		#region Serialization
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.edtWidth = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.edtHeight = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.cmbBounds = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_btnApplyText = new Nevron.UI.WinForm.Controls.NButton();
			this.edtText = new Nevron.UI.WinForm.Controls.NTextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.m_chkBeginGroup = new Nevron.UI.WinForm.Controls.NCheckBox();
			((System.ComponentModel.ISupportInitialize)(this.edtWidth)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.edtHeight)).BeginInit();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 0);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(88, 23);
			this.label1.TabIndex = 0;
			this.label1.Text = "Preffered &Width:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// edtWidth
			// 
			this.edtWidth.Location = new System.Drawing.Point(8, 24);
			this.edtWidth.Name = "edtWidth";
			this.edtWidth.Size = new System.Drawing.Size(96, 20);
			this.edtWidth.TabIndex = 0;
			this.edtWidth.ValueChanged += new System.EventHandler(this.edtWidth_ValueChanged);
			// 
			// edtHeight
			// 
			this.edtHeight.Location = new System.Drawing.Point(8, 72);
			this.edtHeight.Name = "edtHeight";
			this.edtHeight.Size = new System.Drawing.Size(96, 20);
			this.edtHeight.TabIndex = 1;
			this.edtHeight.ValueChanged += new System.EventHandler(this.edtHeight_ValueChanged);
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 48);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(92, 23);
			this.label2.TabIndex = 2;
			this.label2.Text = "Preffered &Height:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 96);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(120, 23);
			this.label3.TabIndex = 4;
			this.label3.Text = "Exceed Bounds &Logic:";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// cmbBounds
			// 
			this.cmbBounds.ListProperties.ColumnOnLeft = false;
			this.cmbBounds.Location = new System.Drawing.Point(8, 120);
			this.cmbBounds.Name = "cmbBounds";
			this.cmbBounds.Size = new System.Drawing.Size(168, 22);
			this.cmbBounds.TabIndex = 2;
			this.cmbBounds.SelectedIndexChanged += new System.EventHandler(this.cmbBounds_SelectedIndexChanged);
			// 
			// m_btnApplyText
			// 
			this.m_btnApplyText.Location = new System.Drawing.Point(184, 176);
			this.m_btnApplyText.Name = "m_btnApplyText";
			this.m_btnApplyText.Size = new System.Drawing.Size(56, 21);
			this.m_btnApplyText.TabIndex = 4;
			this.m_btnApplyText.Text = "Set Te&xt";
			this.m_btnApplyText.Click += new System.EventHandler(this.m_btnApplyText_Click);
			this.m_btnApplyText.EnabledChanged += new System.EventHandler(this.m_btnApplyText_EnabledChanged);
			// 
			// edtText
			// 
			this.edtText.Location = new System.Drawing.Point(8, 176);
			this.edtText.Name = "edtText";
			this.edtText.Size = new System.Drawing.Size(168, 21);
			this.edtText.TabIndex = 3;
			this.edtText.Text = "";
			this.edtText.TextChanged += new System.EventHandler(this.edtText_TextChanged);
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 152);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(72, 24);
			this.label4.TabIndex = 11;
			this.label4.Text = "&Text:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_chkBeginGroup
			// 
			this.m_chkBeginGroup.Location = new System.Drawing.Point(8, 208);
			this.m_chkBeginGroup.Name = "m_chkBeginGroup";
			this.m_chkBeginGroup.TabIndex = 5;
			this.m_chkBeginGroup.Text = "&Begin a group";
			this.m_chkBeginGroup.CheckedChanged += new System.EventHandler(this.m_chkBeginGroup_CheckedChanged);
			// 
			// NControlHostCommandPropertyPage
			// 
			this.Controls.Add(this.m_chkBeginGroup);
			this.Controls.Add(this.m_btnApplyText);
			this.Controls.Add(this.edtText);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.cmbBounds);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.edtHeight);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.edtWidth);
			this.Controls.Add(this.label1);
			this.Name = "NControlHostCommandPropertyPage";
			this.Size = new System.Drawing.Size(264, 272);
			((System.ComponentModel.ISupportInitialize)(this.edtWidth)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.edtHeight)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
		#endregion

		#region Fields
		#region Private
		private System.ComponentModel.Container components = null;
		private System.Windows.Forms.Label label1;
		private Nevron.UI.WinForm.Controls.NNumericUpDown edtWidth;
		private Nevron.UI.WinForm.Controls.NNumericUpDown edtHeight;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private Nevron.UI.WinForm.Controls.NButton m_btnApplyText;
		private Nevron.UI.WinForm.Controls.NTextBox edtText;
		private System.Windows.Forms.Label label4;
		private Nevron.UI.WinForm.Controls.NComboBox cmbBounds;
		#endregion
		#region Internal
		internal NControlHostCommand m_CurrentControlHostCommand;
		/// <summary>
		/// A counter rather than a flag, so nested load sections stay guarded until the outermost
		/// one finishes.
		/// </summary>
		internal int m_InPropertyManipulation;
		private NCheckBox m_chkBeginGroup;
		internal System.Windows.Forms.IButtonControl m_AcceptButton;
		#endregion
		#endregion
	}
	#endregion
}
