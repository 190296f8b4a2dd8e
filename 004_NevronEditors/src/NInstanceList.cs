/*
 * Collects type/name pairs and shows them in an NListBox. Each item shows the pair's TypeName and
 * the image that NStudioBase picks for its Type. The Type is stored in the item's Tag, so a caller
 * can read the chosen type back from the selection.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// The class holds a collection of type instance info objects.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NInstanceList
	{
		protected ArrayList m_TypeInstanceInfos;
		/// <summary>
		/// Initializes a new instance of the NInstanceList class.
		/// </summary>
		public NInstanceList()
		{
			m_TypeInstanceInfos = new ArrayList();
		}

        /// <summary>
        /// Clears the list first, so calling it again replaces the items rather than adding to
        /// them. The first item is selected only if there is at least one; an empty list leaves
        /// nothing selected.
        /// </summary>
        public void FillListBox(NListBox listBox)
        {
            NStudioBase helper = new NStudioBase();

            listBox.Items.Clear();
            listBox.ImageList = helper.ImageList;

			for(int nIndex = 0; nIndex < m_TypeInstanceInfos.Count; nIndex++)
            {
                NListBoxItem item = new NListBoxItem();
                NTypeNamePair infoInstance = (NTypeNamePair)m_TypeInstanceInfos[nIndex];

                item.Text = infoInstance.TypeName;
				item.ImageIndex = helper.GetImageIndexForType(infoInstance.Type);
				item.Tag = infoInstance.Type;
				
                listBox.Items.Add(item);
			}

            if (listBox.Items.Count > 0)
            {
                listBox.SelectedIndex = 0;
            }
        }
		public void Add(NTypeNamePair info)
		{
			m_TypeInstanceInfos.Add(info);
		}
		/// <summary>
		/// Wraps the type in a new NTypeNamePair, so the name shown comes from that class.
		/// </summary>
		public void Add(System.Type type)
		{
			NTypeNamePair infoInstance = new NTypeNamePair(type);

			m_TypeInstanceInfos.Add(infoInstance);
		}
	}
}
