using System;
using System.Windows.Forms;
using System.Drawing;

namespace Nevron.UI
{
	#region NFlagsEnumUIEditor
	/// <summary>
	/// Edits an int mask by listing only the enum fields marked with NFlagsEnumFlagAttribute as
	/// check boxes.
	/// </summary>
	public class NFlagsEnumUIEditor : UserControl
	{
		#region Constructors

		public NFlagsEnumUIEditor()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Init runs right after the fields are set, so the list reflects this enum type and mask
		/// on creation.
		/// </summary>
		public NFlagsEnumUIEditor(Type enumType, int currMask) : this()
		{
			m_EnumType = enumType;
			m_CurrMask = currMask;
			Init();
		}

		#endregion

		#region Implementation

		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		internal void Init()
		{
			if (m_EnumType == null)
			{
				return;
			}

			// Clear items
			m_CheckedList.Items.Clear();
			m_CheckedList.BeginUpdate();

			// Get reference to the enum fields
			System.Reflection.FieldInfo[] arrFields = m_EnumType.GetFields(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public);

			// Add each enum field to the UI list
			int iCount = arrFields.Length;
			for (int i = 0; i < iCount; i++)
			{
				System.Reflection.FieldInfo field = arrFields[i];

				//search for NFlagsEnumFlagAttribute custom attribute
				object[] arrAttributes = field.GetCustomAttributes(typeof(NFlagsEnumFlagAttribute), true);
				if (arrAttributes != null && arrAttributes.Length != 0)
				{
					// Retrieve the mask of a specific enum field
					int iFieldMask = (int)field.GetValue(null);
					// A field is checked only when all of its bits are in the mask, so a multi-bit
					// field with only some bits set stays unchecked.
					m_CheckedList.Items.Add(field.Name, (m_CurrMask & iFieldMask) == iFieldMask);
				}
			}

			m_CheckedList.EndUpdate();
		}

		/// <summary>
		/// Builds the mask by ORing the flags of the checked items; nothing checked gives 0.
		/// </summary>
		internal int GetNewMask()
		{
			// Retrieve selected items
			System.Windows.Forms.CheckedListBox.CheckedItemCollection list = m_CheckedList.CheckedItems;

			// For each item retrieve the flag mask
			int iCount = list.Count;
			int iNewMask = 0; 
			for (int i = 0; i < iCount; i++)
			{
				// Item names are field names, so Enum.Parse maps each one back to its value.
				string strItemName = (string)list[i];
				//convert item name to enum flag
				int iFlag = (int)Enum.Parse(m_EnumType, strItemName);

				//OR the flag to the mask
				if (iNewMask == 0)
					iNewMask = iFlag;
				else
					iNewMask |= iFlag;
			}

			// Return the selected mask
			return iNewMask;
		}

		#endregion

		#region Fields
		internal CheckedListBox m_CheckedList;
		internal Type m_EnumType;
		internal int m_CurrMask;
		#endregion

		#region Component Designer generated code
		private System.ComponentModel.Container components = null;

		private void InitializeComponent()
		{
			this.m_CheckedList = new System.Windows.Forms.CheckedListBox();
			this.SuspendLayout();
			// m_CheckedList
			this.m_CheckedList.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_CheckedList.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_CheckedList.Location = new System.Drawing.Point(0, 0);
			this.m_CheckedList.Name = "m_CheckedList";
			this.m_CheckedList.Size = new System.Drawing.Size(152, 135);
			this.m_CheckedList.TabIndex = 0;
			this.Controls.Add(this.m_CheckedList);
			// NFlagsEnumUIEditor
			this.Name = "NFlagsEnumUIEditor";
			this.Size = new System.Drawing.Size(152, 135);
			this.ResumeLayout(false);



		}
		#endregion
	}
	#endregion
}
