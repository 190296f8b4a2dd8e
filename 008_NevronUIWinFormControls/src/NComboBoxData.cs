namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Resources;

	/// <summary>
	/// Data class for NComboBox
	/// </summary>
	[Serializable]
	public class NComboBoxData : NListBoxData
	{
        #region Constructor
		public NComboBoxData()
		{
			m_Editable = false;
		}
		#endregion
		
		#region Save & Load data
		/// <summary>
		/// Saves the properties of the specified NComboBox.
		/// </summary>
		public override void SaveData()
		{
			if (m_ComboBox == null)
				return;

			// The combo box's inner list is set as m_List before the base save, because the base
			// class works only with m_List.
			m_List = m_ComboBox.m_List;
			
			base.SaveData();

			// The base save stored the inner list's type, so it is replaced here with the combo
			// box type that CreateObject needs.
			this.m_Type = m_ComboBox.GetType();
			m_Editable = m_ComboBox.Editable;
		}

		/// <summary>
		/// Loads the saved settings in the specified NComboBox.
		/// </summary>
		public override void LoadData()
		{
			if (m_ComboBox == null)
				return;

			m_List = m_ComboBox.m_List;
			base.LoadData();

			// The editable setting is applied after the list items are restored.
			m_ComboBox.Editable = m_Editable;
		}

		/// <summary>
		/// Creates a new NComboBox and sets its properties the same as in the defaults
		/// </summary>
		public override object CreateObject()
		{
			if (m_Type == null)
				return null;

			NComboBox box = (NComboBox)Activator.CreateInstance(m_Type, true);

			this.m_ComboBox = box;

			this.LoadData();

			return box;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the NComboBox that this data is intended for
		/// </summary>
		public NComboBox ComboBox
		{
			get
			{
				return m_ComboBox;
			}
			set
			{
				m_ComboBox = value;

				// Assigning a combo box also moves the inner list reference, so later Save and
				// Load calls use the right list.
				if (value != null)
					m_List = m_ComboBox.m_List;
			}
		}
		#endregion

		#region Fields
		internal bool
			m_Editable;

		[NonSerialized]
		internal NComboBox
			m_ComboBox;
		#endregion
	}
}
