using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The customize editor NCommandBarsManager.ShowEditor opens: a Toolbars page (show, hide,
	/// create and rename toolbars), a Commands page with the property grid of the command selected
	/// on the bars, and an Options page (removed at design time). The three buttons at the bottom
	/// (shortcuts, toolbar palette, menu options) are shown as the editor config allows.
	/// While it is open the bars are customized; closing it ends that.
	/// </summary>
	internal class EditorForm : Form
	{
		internal EditorForm(NCommandBarsManager manager)
		{
			m_Manager = manager;

			Text = "Customize";
			FormBorderStyle = FormBorderStyle.SizableToolWindow;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(360, 320);

			tabControl = new TabControl();
			tabControl.Dock = DockStyle.Fill;
			tabControl.TabPages.Add(new TabPage("Toolbars"));
			tabControl.TabPages.Add(new TabPage("Commands"));
			tabControl.TabPages.Add(new TabPage("Options"));

			m_ToolbarList = new CheckedListBox();
			m_ToolbarList.Dock = DockStyle.Fill;
			m_ToolbarList.CheckOnClick = true;
			m_ToolbarList.ItemCheck += new ItemCheckEventHandler(OnToolbarCheck);
			FlowLayoutPanel toolbarButtons = new FlowLayoutPanel();
			toolbarButtons.Dock = DockStyle.Right;
			toolbarButtons.FlowDirection = FlowDirection.TopDown;
			toolbarButtons.Width = 90;
			toolbarButtons.Controls.Add(CreateButton("&New...", new EventHandler(OnNewToolbar)));
			toolbarButtons.Controls.Add(CreateButton("&Rename...", new EventHandler(OnRenameToolbar)));
			tabControl.TabPages[0].Controls.Add(m_ToolbarList);
			tabControl.TabPages[0].Controls.Add(toolbarButtons);

			propertyGrid = new NPropertyEditor();
			tabControl.TabPages[1].Controls.Add(propertyGrid);

			FlowLayoutPanel bottom = new FlowLayoutPanel();
			bottom.Dock = DockStyle.Bottom;
			bottom.Height = 32;
			checkBoxCommands = CreateButton("&Keyboard...", null);
			checkBoxToolbars = CreateButton("&Palette...", null);
			checkBoxMenus = CreateButton("&Menu Options...", null);
			bottom.Controls.Add(checkBoxCommands);
			bottom.Controls.Add(checkBoxToolbars);
			bottom.Controls.Add(checkBoxMenus);
			bottom.Controls.Add(CreateButton("&Close", new EventHandler(OnCloseClick)));

			Controls.Add(tabControl);
			Controls.Add(bottom);

			FillToolbars();
		}

		internal Button CreateButton(string text, EventHandler click)
		{
			Button button = new Button();
			button.Text = text;
			button.Width = 84;
			if (click != null)
				button.Click += click;
			return button;
		}

		/// <summary>
		/// Lists the manager's toolbars, checked when visible. The docks call it whenever they
		/// arrange their rows, so it updates the items in place and the selection stays.
		/// </summary>
		internal void FillToolbars()
		{
			m_bFilling = true;
			NDockingToolbarCollection toolbars = m_Manager.m_arrToolbars;
			for (int i = 0; i < toolbars.Count; i++)
			{
				if (i < m_ToolbarList.Items.Count)
					m_ToolbarList.Items[i] = toolbars[i].Text;
				else
					m_ToolbarList.Items.Add(toolbars[i].Text);
				m_ToolbarList.SetItemChecked(i, toolbars[i].Visible);
			}
			while (m_ToolbarList.Items.Count > toolbars.Count)
				m_ToolbarList.Items.RemoveAt(toolbars.Count);
			m_bFilling = false;
		}

		private void OnToolbarCheck(object sender, ItemCheckEventArgs e)
		{
			if (m_bFilling)
				return;
			m_Manager.m_arrToolbars[e.Index].Visible = e.NewValue == CheckState.Checked;
		}

		private void OnNewToolbar(object sender, EventArgs e)
		{
			using (NewToolbarDialog dialog = new NewToolbarDialog(m_Manager.m_arrToolbars))
			{
				if (dialog.ShowDialog(this) == DialogResult.OK)
					FillToolbars();
			}
		}

		private void OnRenameToolbar(object sender, EventArgs e)
		{
			int index = m_ToolbarList.SelectedIndex;
			if (index < 0)
				return;
			using (RenameToolbarForm dialog = new RenameToolbarForm(m_Manager.m_arrToolbars[index]))
			{
				dialog.ShowDialog(this);
			}
			FillToolbars();
		}

		private void OnCloseClick(object sender, EventArgs e)
		{
			Close();
		}

		protected override void OnClosed(EventArgs e)
		{
			base.OnClosed(e);

			// Customizing ends with the editor: the bars stop taking drops and the keyboard hook
			// goes away.
			NCommandBarsManager.s_bCustomizing = false;
			m_Manager.m_bEditing = false;
			m_Manager.HidePopup(true);
			foreach (NToolbar toolbar in m_Manager.m_arrToolbars)
				toolbar.AllowDrop = false;
			m_Manager.m_KeyboardHooker.RemoveSelf();
			m_Manager.m_Form = null;
		}

		internal TabControl tabControl;
		internal Button checkBoxCommands;
		internal Button checkBoxToolbars;
		internal Button checkBoxMenus;
		internal NPropertyEditor propertyGrid;
		internal CheckedListBox m_ToolbarList;
		internal NCommandBarsManager m_Manager;
		internal bool m_bFilling;
	}
}
