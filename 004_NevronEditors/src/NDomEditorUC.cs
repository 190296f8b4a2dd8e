using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Base of the DOM editors: a toolbar with one button per command of the editor's command builder
	/// (m_ToolbarCommands[i] stands for m_Commands[i]). Derived editors run the commands on a click.
	/// </summary>
	public class NDomEditorUC : UserControl
	{
		public NDomEditorUC()
		{
			m_Commands = new ArrayList();
			m_ToolbarCommands = new NCommand[0];

			DomCommandToolbar = new NToolbar();
			DomCommandToolbar.Dock = DockStyle.Top;
			DomCommandToolbar.AutoSize = false;
			DomCommandToolbar.HasGripper = false;
			DomCommandToolbar.Parent = this;
		}

		/// <summary>
		/// The commands and their icons; setting it rebuilds the toolbar from the builder's commands.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NStudioNodeBase DomEditorCommandBuilder
		{
			get
			{
				return m_DomEditorCommandBuilder;
			}
			set
			{
				m_DomEditorCommandBuilder = value;
				m_Commands = new ArrayList(value.Commands);
				m_ToolbarCommands = new NCommand[m_Commands.Count];

				DomCommandToolbar.Commands.Clear();
				DomCommandToolbar.ImageList = value.ImageList;
				for (int i = 0; i < m_Commands.Count; i++)
				{
					NCommand toolbarCommand = new NCommand();
					toolbarCommand.Properties.ImageIndex = value.GetImageIndexForType(m_Commands[i].GetType());
					toolbarCommand.Properties.TooltipText = ((INStudioCommand)m_Commands[i]).TooltipText;
					m_ToolbarCommands[i] = toolbarCommand;
				}
				DomCommandToolbar.Commands.AddRange(m_ToolbarCommands);
				DomCommandToolbar.Height = DomCommandToolbar.PrefferedSize.Height + 4;
			}
		}

		public NToolbar DomCommandToolbar;
		protected ArrayList m_Commands;
		protected NCommand[] m_ToolbarCommands;
		private NStudioNodeBase m_DomEditorCommandBuilder;
	}
}
