using System;
using System.Collections;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The property page of an NCommandManager: its editor-browsable command contexts in a list,
	/// with the properties of the selected one beside it.
	/// </summary>
	internal class NCommandManagerPropertyPage : NPropertyPage
	{
		internal NCommandManagerPropertyPage(NCommandManager manager)
		{
			m_Manager = manager;

			m_Grid = new NPropertyEditor();
			m_List = new ListBox();
			m_List.Dock = DockStyle.Left;
			m_List.Width = 160;
			m_List.SelectedIndexChanged += new EventHandler(OnSelectedContextChanged);

			Controls.Add(m_Grid);
			Controls.Add(m_List);

			ArrayList contexts = manager.GetEditorBrowsableContexts();
			foreach (NCommandContext context in contexts)
				m_List.Items.Add(context);
		}

		private void OnSelectedContextChanged(object sender, EventArgs e)
		{
			m_Grid.EditObject(m_List.SelectedItem);
		}

		internal NCommandManager m_Manager;
		internal ListBox m_List;
		internal NPropertyEditor m_Grid;
	}
}
