/*
 * Dialog that lists a navigation pane's bands in a checked list box. Each check reflects whether
 * the band's button item is visible. PopulateBandList runs on load when a pane was supplied and
 * selects the first item. Changes in selection enable or disable Move Up and Move Down at the list
 * ends. Those buttons reorder list items and keep the moved item selected. OK and Cancel close the
 * dialog through their DialogResult values.
 */
using Nevron.UI;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	internal partial class NavigationPaneOptionsDialog : NForm
	{
		internal NNavigationPane NavigationPane;
		private System.ComponentModel.Container components;
		internal NListBox BandList;
		private NButton moveUpButton;
		private NButton moveDownButton;
		private NButton resetButton;
		private NButton cancelButton;
		private NButton okButton;
		internal NavigationPaneOptionsDialog()
		{
			InitializeComponent();
			Sizable = false;
			ShowCaptionImage = false;
			FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		}

		internal NavigationPaneOptionsDialog(NNavigationPane pane) : this()
		{
			NavigationPane = pane;
		}

		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		protected override void OnLoad(EventArgs e) 
		{
			base.OnLoad(e);

			// Without a pane there is nothing to list, so the list stays empty.
			if(NavigationPane == null)
				return;

			PopulateBandList();
		}

		internal override void OnInitializeLayout()
		{
		}

		#region Code Generation

		/// <summary>
		/// Only band children become items, so list positions can differ from Controls indices:
		/// with a non-band control at index 1, the band at index 2 becomes item 1.
		/// </summary>
		internal void PopulateBandList()
		{
			BandList.Items.Clear();

			// Fill the list box
			int count = NavigationPane.Controls.Count;
			for(int i = 0; i < count; i++)
			{
				NNavigationPaneBand band = NavigationPane.Controls[i] as NNavigationPaneBand;
				if(band != null)
				{
					// Create a list box item
					NListBoxItem item = new NListBoxItem(band);
					item.Text = band.Text;
					item.Checked = band.m_ButtonItem.Visible;

					// Add item
					BandList.Items.Add(item);
				}
			}
			// Selecting the first item raises SelectedIndexChanged, which sets the initial button
			// states.
			if(BandList.Items.Count > 0)
				BandList.SelectedIndex = 0;
		}

		private void OnBandListSelectedIndexChanged(object sender, EventArgs e)
		{
			int index = BandList.SelectedIndex;
			int count = BandList.Items.Count;

			// With three items, index 0 enables only Move Down and index 2 enables only Move Up.
			moveDownButton.Enabled = (index < count - 1);
			moveUpButton.Enabled = (index > 0);
		}

		private void OnMoveUpClick(object sender, EventArgs e)
		{
			int index = BandList.SelectedIndex;
			// Relies on Move Up being enabled only when index > 0, so index - 1 is a valid target.
			BandList.Items.SetIndex(index, index - 1);
			BandList.SelectedIndex = index - 1;
		}

		private void OnMoveDownClick(object sender, EventArgs e)
		{
			int index = BandList.SelectedIndex;
			// Likewise enabled only below the last item, so index + 1 stays in range.
			BandList.Items.SetIndex(index, index + 1);
			BandList.SelectedIndex = index + 1;
		}

		private void OnResetClick(object sender, EventArgs e)
		{
		}

		#endregion

		#region Designer

		private void InitializeComponent()
		{
			this.BandList = new NListBox();
			this.moveUpButton = new NButton();
			this.moveDownButton = new NButton();
			this.resetButton = new NButton();
			this.cancelButton = new NButton();
			this.okButton = new NButton();
			this.SuspendLayout();
			// 
			// BandList
			// 
			this.BandList.CheckBoxes = true;
			this.BandList.ColumnOnLeft = false;
			this.BandList.ItemHeight = 18;
			this.BandList.Location = new System.Drawing.Point(16, 16);
			this.BandList.Name = "BandList";
			this.BandList.Size = new System.Drawing.Size(208, 139);
			this.BandList.TabIndex = 0;
			this.BandList.SelectedIndexChanged += new System.EventHandler(this.OnBandListSelectedIndexChanged);
			// 
			// moveUpButton
			// 
			this.moveUpButton.Enabled = false;
			this.moveUpButton.Location = new System.Drawing.Point(232, 16);
			this.moveUpButton.Name = "moveUpButton";
			this.moveUpButton.Size = new System.Drawing.Size(80, 23);
			this.moveUpButton.TabIndex = 1;
			this.moveUpButton.Text = "Move &Up";
			this.moveUpButton.Click += new System.EventHandler(this.OnMoveUpClick);
			// 
			// moveDownButton
			// 
			this.moveDownButton.Enabled = false;
			this.moveDownButton.Location = new System.Drawing.Point(232, 48);
			this.moveDownButton.Name = "moveDownButton";
			this.moveDownButton.Size = new System.Drawing.Size(80, 23);
			this.moveDownButton.TabIndex = 2;
			this.moveDownButton.Text = "Move &Down";
			this.moveDownButton.Click += new System.EventHandler(this.OnMoveDownClick);
			// 
			// resetButton
			// 
			this.resetButton.Enabled = false;
			this.resetButton.Location = new System.Drawing.Point(232, 97);
			this.resetButton.Name = "resetButton";
			this.resetButton.Size = new System.Drawing.Size(80, 23);
			this.resetButton.TabIndex = 3;
			this.resetButton.Text = "&Reset";
			this.resetButton.Click += new System.EventHandler(this.OnResetClick);
			// 
			// cancelButton
			// 
			this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cancelButton.Location = new System.Drawing.Point(232, 168);
			this.cancelButton.Name = "cancelButton";
			this.cancelButton.Size = new System.Drawing.Size(80, 23);
			this.cancelButton.TabIndex = 4;
			this.cancelButton.Text = "Cancel";
			// 
			// okButton
			// 
			this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.okButton.Location = new System.Drawing.Point(144, 168);
			this.okButton.Name = "okButton";
			this.okButton.Size = new System.Drawing.Size(80, 23);
			this.okButton.TabIndex = 5;
			this.okButton.Text = "OK";
			// 
			// NavigationPaneOptionsDialog
			// 
			this.AcceptButton = this.okButton;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.cancelButton;
			this.ClientSize = new System.Drawing.Size(322, 200);
			this.Controls.Add(this.okButton);
			this.Controls.Add(this.cancelButton);
			this.Controls.Add(this.resetButton);
			this.Controls.Add(this.moveDownButton);
			this.Controls.Add(this.moveUpButton);
			this.Controls.Add(this.BandList);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NNavigationPaneConfigureDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Navigation Pane Options";
			this.ResumeLayout(false);
		}

		#endregion
	}
}
