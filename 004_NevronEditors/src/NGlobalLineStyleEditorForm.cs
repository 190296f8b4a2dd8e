/*
 * Shows a property grid on whatever object is put in m_ObjectIn before the dialog loads. OK copies
 * that same object into m_ObjectOut and closes with DialogResult.OK. Cancel closes with
 * DialogResult.Cancel and leaves m_ObjectOut as it was.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// The dialog of NGlobalLineStyleTypeEditor: a property grid on the line style handed in
	/// (m_ObjectIn); OK gives the edited object back in m_ObjectOut. The Cancel button is shown when the
	/// dialog is made with allowCancel.
	/// </summary>
	public class NGlobalLineStyleEditorForm : NForm
	{
		internal object m_ObjectIn;
		internal object m_ObjectOut;

		private PropertyGrid PropertyGrid;
		private NButton OKButton;
		private NButton CloseButton;

		public NGlobalLineStyleEditorForm(bool allowCancel)
		{
			InitializeComponent();

			this.CloseButton.Visible = allowCancel;
			this.CancelButton = this.CloseButton;
			this.Sizable = false;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowCaptionImage = false;
		}

		private void InitializeComponent()
		{
			this.PropertyGrid = new PropertyGrid();
			this.OKButton = new NButton();
			this.CloseButton = new NButton();
			this.SuspendLayout();

			this.PropertyGrid.Location = new Point(8, 8);
			this.PropertyGrid.Name = "PropertyGrid";
			this.PropertyGrid.Size = new Size(280, 280);
			this.PropertyGrid.ToolbarVisible = false;

			this.OKButton.Location = new Point(128, 296);
			this.OKButton.Name = "OKButton";
			this.OKButton.Text = "OK";
			this.OKButton.Click += new EventHandler(this.OnOKButtonClicked);

			this.CloseButton.Location = new Point(208, 296);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new EventHandler(this.OnCloseButtonClicked);

			this.ClientSize = new Size(296, 328);
			this.Controls.Add(this.PropertyGrid);
			this.Controls.Add(this.OKButton);
			this.Controls.Add(this.CloseButton);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.Name = "NGlobalLineStyleEditorForm";
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Line Style Editor";
			this.ResumeLayout(false);
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			// The grid is bound on load, so m_ObjectIn must be assigned after construction and
			// before the dialog is shown.
			this.PropertyGrid.SelectedObject = m_ObjectIn;
			NUIManager.ApplyPalette(this);
		}

		private void OnOKButtonClicked(object sender, EventArgs e)
		{
			// The grid edits m_ObjectIn in place, so the result is that same object, not a copy.
			m_ObjectOut = m_ObjectIn;
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void OnCloseButtonClicked(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
	}
}
