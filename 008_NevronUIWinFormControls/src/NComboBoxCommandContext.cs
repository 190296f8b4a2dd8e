using System.ComponentModel.Design;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A command context whose commands are combo box commands: the context keeps the combo box
	/// the commands copy their items from, and the size of the hosted combo.
	/// </summary>
	public class NComboBoxCommandContext : NCommandContext
	{
		public NComboBoxCommandContext()
		{
			this.m_CurrContext = ContextType.ComboBox;
			m_HostedCombo = CreateComboBox();
			m_PrefferedWidth = 120;
			m_PrefferedHeight = 22;
		}

		protected virtual NComboBox CreateComboBox()
		{
			return new NComboBox();
		}

		protected override NCommand CreateCommandInDesignTime()
		{
			IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost;
			if (host == null)
				return null;

			return host.CreateComponent(typeof(NComboBoxCommand)) as NCommand;
		}

		protected override NCommand CreateCommandInRunTime()
		{
			return new NComboBoxCommand();
		}

		/// <summary>
		/// Returns whether the Items collection should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeItems()
		{
			return m_HostedCombo.m_List.Items.Count > 0;
		}

		internal ref NComboBox m_comboBox { get { return ref m_HostedCombo; } }

		internal NComboBox m_HostedCombo;
		internal int m_PrefferedWidth;
		internal int m_PrefferedHeight;
		/// <summary>The selected index and the item count kept with the saved layout.</summary>
		internal int m_SelectedIndex;
		internal int m_ItemCount;
	}
}
