/*
 * Provides a page for editing a keyboard shortcut and resolving conflicts with other shortcuts.
 * The text box edits a copy of the shortcut. Assign writes that copy back to the original. Each
 * text change scans shortcutProviders for another provider whose key and modifier match the copy.
 * Any match is shown in the used-by box, and Remove clears that provider's shortcut. The conflict
 * scan does nothing until a caller assigns shortcutProviders.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	[ToolboxItem(false)]
	public class NShortcutPropertyPage : NPropertyPage
	{
		public NShortcutPropertyPage(NShortcut shortcut)
		{
			
			InitializeComponent();

			//init
			this.m_Shortcut = shortcut;
			// Edits go to this copy, so the caller's shortcut changes only when Assign is clicked.
			this.editedShortcut = new NShortcut(shortcut.Key, shortcut.Modifier);

			//adjust this component
			this.assignButton.Top = this.label1.Bottom - 2;

			//add our new componnent
			this.shortcutTextBox = new NShortcutTextBox(this.editedShortcut);
			this.shortcutTextBox.TextChanged += new EventHandler(OnShortcutTextChanged);
			this.shortcutTextBox.Width = this.usedByTextBox.Width;
			this.shortcutTextBox.TabIndex = 0;
			this.shortcutTextBox.Location = new Point(this.label1.Left, this.label1.Bottom);
			this.shortcutTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			this.shortcutTextBox.Parent = this;

			this.OnShortcutTextChanged(null, null);
		}

		#region Handlers

		private void OnAssignClick(object sender, EventArgs e)
		{
			this.m_Shortcut.Key = this.editedShortcut.Key;
			this.m_Shortcut.Modifier = this.editedShortcut.Modifier;
		}

		private void OnRemoveClick(object sender, EventArgs e)
		{
            // Tag holds the conflicting shortcut found by the scan, and is null when there was no
            // match.
            if (!(this.usedByTextBox.Tag is NShortcut))
            {
                return;
            }

			NShortcut sh = this.usedByTextBox.Tag as NShortcut;
			// Setting the key and modifier to Keys.None frees the combination for the shortcut
			// being edited.
			sh.Key = Keys.None;
			sh.Modifier = Keys.None;

			this.usedByTextBox.Text = "";

			this.removeButton.Enabled = false;
		}

		private void OnShortcutTextChanged(object sender, EventArgs e)
		{
			// An empty edited shortcut also returns early, so the previous used-by text stays
			// shown.
			if (this.shortcutProviders == null || this.editedShortcut.IsEmpty())
			{
				return;
			}

			this.usedByTextBox.Text = "";
			this.usedByTextBox.Tag = null;

			// If several providers match, each match overwrites the last one, so the final match
			// is what stays shown.
			foreach (INShortcutProvider item in this.shortcutProviders)
			{
				if ((object)item != (object)this.m_Shortcut && item.Shortcut.Key == this.editedShortcut.Key && item.Shortcut.Modifier == this.editedShortcut.Modifier)
				{
					this.usedByTextBox.Text = item.Description;
					this.usedByTextBox.Tag = item.Shortcut;
					this.removeButton.Enabled = this.usedByTextBox.Text.Length > 0;
				}
			}

			// This is set again after the loop so that Remove is disabled when nothing matched.
			this.removeButton.Enabled = this.usedByTextBox.Text.Length > 0;
		}

		#endregion

		#region Windows Form Designer generated code


		private void InitializeComponent()
		{
			this.label1 = new Label();
			this.usedByLabel = new Label();
			this.usedByTextBox = new NTextBox();
			this.removeButton = new NButton();
			this.assignButton = new NButton();
			this.SuspendLayout();

			label1.Location = new System.Drawing.Point(2, 0);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size(136, 24);
			label1.TabIndex = 2;
			label1.Text = "Press a key combination:";
			label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;

			usedByLabel.Location = new System.Drawing.Point(2, 47);
			usedByLabel.Name = "label2";
			usedByLabel.Size = new System.Drawing.Size(145, 23);
			usedByLabel.TabIndex = 1;
			usedByLabel.Text = "Shortcut currently used by:";
			usedByLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;

			usedByTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			usedByTextBox.Location = new System.Drawing.Point(3, 74);
			usedByTextBox.Name = "usedByTextBox";
			usedByTextBox.ReadOnly = true;
			usedByTextBox.Size = new System.Drawing.Size(202, 21);
			usedByTextBox.TabIndex = 3;
			usedByTextBox.Text = "";
			usedByTextBox.TextChanged += new EventHandler(this.OnUsedByTextChanged);

			removeButton.Enabled = false;
			removeButton.Location = new System.Drawing.Point(208, 74);
			removeButton.Name = "removeButton";
			removeButton.Size = new System.Drawing.Size(66, 22);
			removeButton.TabIndex = 1;
			removeButton.Text = "&Remove";
			removeButton.Click += new EventHandler(this.OnRemoveClick);

			assignButton.Location = new System.Drawing.Point(208, 17);
			assignButton.Name = "assignButton";
			assignButton.Size = new System.Drawing.Size(66, 22);
			assignButton.TabIndex = 0;
			assignButton.Text = "&Assign";
			assignButton.Click += new EventHandler(this.OnAssignClick);

			this.Controls.Add(assignButton);
			this.Controls.Add(removeButton);
			this.Controls.Add(usedByTextBox);
			this.Controls.Add(usedByLabel);
			this.Controls.Add(label1);
			
			this.Name = "NShortcutPropertyPage";
			this.Size = new System.Drawing.Size(277, 102);
			this.ResumeLayout(false);
		}

		#endregion

        [NonSerialized]
        internal NShortcut m_Shortcut;
        [NonSerialized]
        internal NShortcut editedShortcut;
        [NonSerialized]
        internal System.Collections.ArrayList shortcutProviders;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label usedByLabel;
        private NTextBox usedByTextBox;
        private NButton removeButton;
        private NButton assignButton;
        internal NShortcutTextBox shortcutTextBox;
		private void OnUsedByTextChanged(object sender, EventArgs e)
		{
		}
	}
}
