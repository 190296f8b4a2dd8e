namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Collections;
	using System.Resources;

	/// <summary>
	/// Data class for the NListBox class
	/// </summary>
	[Serializable]
	public class NListBoxData : NSerializationData
	{
		#region Constructor
		public NListBoxData()
		{
			m_Properties = new NListBoxProperties();
			m_arrItems = new ArrayList();
			// No list is attached at first. SaveData and LoadData do nothing until the ListBox
			// property or CreateObject sets one.
			m_List = null;
		}
		#endregion
		
		#region Save & Load data

		/// <summary>
		/// Saves the properties of the specified NListBox.
		/// </summary>
		public override void SaveData()
		{
			if (m_List == null)
				return;

			// The concrete runtime type is stored, so CreateObject can rebuild the same subclass.
			m_Type = m_List.GetType();
			m_Properties.CopyValuesFromList(m_List);

			// store the all items
			this.SaveItems();
		}

		/// <summary>
		/// Loads the settings of the specified NListBox in the specified NListBox.
		/// </summary>
		public override void LoadData()
		{
			if (m_List == null)
				return;

			// load the list properties
			NListBoxProperties.UpdateList(m_List, m_Properties);

			// load all items
			this.LoadItems();
		}

		/// <summary>
		/// Creates a new instance of NListBox and sets its properties the same
		/// as in the source list.
		/// </summary>
		/// <returns>
		/// A new NListBox.
		/// </returns>
		public override object CreateObject()
		{
			if (m_Type == null)
				return null;

			// The nonpublic flag is true, so subclasses with only a non-public parameterless
			// constructor can still be created.
			NListBox list = (NListBox)Activator.CreateInstance(m_Type, true);
			m_List = list;

            LoadData();

			return list;
		}

		#endregion

		#region Virtual Methods

		protected virtual void SaveItems()
		{
			if (m_List == null)
				return;

			NListBoxItem item;
			int count = m_List.Items.Count;

			m_arrItems.Clear();

			for (int i = 0; i < count; i++)
			{
				item = m_List.Items[i];
				// The current display text is stored in the item before it is kept. The item
				// objects themselves are stored, not copies.
				item.m_sText = item.Text;
				m_arrItems.Add(item);
			}
		}

		protected virtual void LoadItems()
		{
			if (m_List == null)
				return;

			// Loading replaces the existing contents, so loading twice does not add duplicate
			// items.
			m_List.Items.Clear();

			int count = m_arrItems.Count;

			NListBoxItem item;

			for (int i = 0; i < count; i++)
			{
				item = (NListBoxItem)m_arrItems[i];
				m_List.Items.Add(item);
			}
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the NListBox that this data is intended for
		/// </summary>
		public NListBox ListBox
		{
			get
			{
				return m_List;
			}
			set
			{
				m_List = value;
			}
		}
		#endregion

		#region Fields
        [NonSerialized]
        internal NListBox
            m_List;

        internal NListBoxProperties
            m_Properties;

        internal ArrayList
            m_arrItems;
		#endregion
	}
}
