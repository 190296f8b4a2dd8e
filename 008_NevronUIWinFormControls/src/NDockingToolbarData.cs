using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The flattened state of a docking toolbar that NCommandBarsState saves: its type and text,
	/// where it is docked, whether it is shown, the place it was last docked at, and its commands.
	/// </summary>
	[Serializable]
	public class NDockingToolbarData : NCommandBarsData
	{
		public NDockingToolbarData()
		{
			m_arrCommands = new ArrayList();
		}

		public override void SaveData()
		{
			if (m_Toolbar == null)
				return;

			m_Type = m_Toolbar.GetType();
			m_sText = m_Toolbar.Text;
			m_DockStyle = m_Toolbar.m_DockStyle;
			m_RowIndex = m_Toolbar.RowIndex;
			m_Location = m_Toolbar.Location;
			m_bVisible = m_Toolbar.Visible;
			m_LastDockedData = m_Toolbar.m_DockedState;

			// The pendant and the caption commands belong to the toolbar itself, which makes them
			// again when it is created.
			m_arrCommands.Clear();
			for (int i = 0; i < m_Toolbar.m_Commands.Count; i++)
			{
				NCommand command = m_Toolbar.m_Commands[i];
				if (command.m_Meaning == CommandMeaning.Pendant || command.m_Meaning == CommandMeaning.Caption)
					continue;

				NCommandData data = (NCommandData)command.GetSerializationData();
				data.Manager = m_Manager;
				data.SaveData();
				m_arrCommands.Add(data);
			}
		}

		public override void LoadData()
		{
			if (m_Toolbar == null)
				return;

			m_Toolbar.Text = m_sText;
			if (m_LastDockedData != null)
			{
				m_LastDockedData.m_Toolbar = m_Toolbar;
				m_Toolbar.m_DockedState = m_LastDockedData;
			}

			for (int i = 0; i < m_arrCommands.Count; i++)
			{
				NCommandData data = (NCommandData)m_arrCommands[i];
				data.m_Manager = m_Manager;
				m_Toolbar.m_Commands.Add((NCommand)data.CreateObject());
			}
		}

		public override object CreateObject()
		{
			if (m_Type == null)
				return null;

			m_Toolbar = (NDockingToolbar)Activator.CreateInstance(m_Type, true);
			LoadData();
			return m_Toolbar;
		}

		public NDockingToolbar Toolbar
		{
			get { return m_Toolbar; }
			set { m_Toolbar = value; }
		}

		[NonSerialized]
		internal NDockingToolbar m_Toolbar;
		internal string m_sText;
		internal DockStyle m_DockStyle;
		internal int m_RowIndex;
		internal Point m_Location;
		internal bool m_bVisible;
		internal NDockedStateBehavior m_LastDockedData;
		internal ArrayList m_arrCommands;
	}
}
