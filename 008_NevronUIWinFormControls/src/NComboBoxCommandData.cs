/*
 * Serializable state for a combo box command: along with the base command data it carries the
 * hosted combo's own data object. SaveData captures that object from the live NComboBox, and
 * LoadData attaches it to the combo and replays it. The combo reference itself is not serialized,
 * so CreateObject or the Command setter must re-derive it from the command before LoadData can
 * reach the control.
 */
using System;
using System.Windows.Forms;
using System.Drawing.Text;

namespace Nevron.UI.WinForm.Controls
{
	[Serializable]
	internal class NComboBoxCommandData : NControlHostCommandData
	{
		internal NComboBoxData m_ComboBoxData;
		[
		NonSerialized]
		internal NComboBox m_ComboBox;

		internal NComboBoxCommandData()
		{
		}
		public override void SaveData()
		{
			if(m_CommandBase == null) return;
			base.SaveData ();
			if(m_ComboBox == null) return;
			// Captured after the base data so both parts are stored; skipped when no combo is
			// attached.
			m_ComboBoxData = (NComboBoxData)m_ComboBox.GetSerializationData();
			m_ComboBoxData.SaveData ();
		}
		public override void LoadData()
		{
			if(m_CommandBase == null) return;
			base.LoadData ();
			if(m_ComboBoxData == null) return;

			m_ComboBoxData.ComboBox = m_ComboBox;
			m_ComboBoxData.LoadData ();
			
		}


		public override object CreateObject()
		{
			if(m_Type == null)return null;
			// The true flag lets Activator use a nonpublic constructor; m_Type must be an
			// NComboBoxCommand type or the cast below throws.
			m_CommandBase = (NCommand)Activator.CreateInstance(m_Type,true);
			m_ComboBox = ((NComboBoxCommand)m_CommandBase).HostedControl;
			LoadData ();
			return m_CommandBase;
		}

		#region Properties
		public override NCommand Command
		{
			get
			{
				return base.Command;
			}
			set
			{
				m_CommandBase = value;
				if(value == null) return;
				m_ComboBox = ((NComboBoxCommand)value).HostedControl;
			}
		}

		#endregion
	}
}
