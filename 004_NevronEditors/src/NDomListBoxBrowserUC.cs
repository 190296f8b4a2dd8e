/*
 * Browses the children of one node. Setting Node rebuilds the list through the container's
 * enumerator, filtered by DisplayedObjectFilter. Each item comes from ListBoxItemBuilder, whose
 * image list the list box shares. SelectedNode reads the selected item's tag and then applies
 * SelectedObjectFilter, so an item can be shown but still not count as selectable. The list box's
 * selection and double-click events are re-raised with this control as the sender. A filter
 * assigned after Node does not change the current items until Node is set again.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.Utility;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Lists the children of a node (those the displayed-object filter passes), one item per child,
	/// with the child as the item's tag.
	/// </summary>
	public class NDomListBoxBrowserUC : UserControl, INDomNodeBrowser
	{
		public NDomListBoxBrowserUC()
		{
			m_DisplayedObjectFilter = new NTrueFilter();
			m_SelectedObjectFilter = new NTrueFilter();
			ListBoxItemBuilder = new NDomNodeListBoxItemBuilder();

			ListBox = new NListBox();
			ListBox.Dock = DockStyle.Fill;
			// The image list is taken once, here. If ListBoxItemBuilder is replaced later, the
			// list box keeps the old builder's images.
			ListBox.ImageList = ListBoxItemBuilder.ImageList;
			ListBox.SelectedIndexChanged += new EventHandler(OnListBoxSelectedIndexChanged);
			ListBox.DoubleClick += new EventHandler(OnListBoxDoubleClick);
			Controls.Add(ListBox);
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode Node
		{
			get
			{
				return m_Node;
			}
			set
			{
				m_Node = value;
				// The list is cleared before the container check, so a null node or a
				// non-container node leaves it empty.
				ListBox.Items.Clear();

				INNodeContainer container = value as INNodeContainer;
				if (container == null)
					return;

				NNodeEnumerator enumerator = container.GetEnumerator(m_DisplayedObjectFilter);
				while (enumerator.MoveNext())
					ListBox.Items.Add(ListBoxItemBuilder.BuildListBoxItem((INNode)enumerator.Current));
			}
		}

		/// <summary>
		/// The node of the selected item, or null when none is selected or the selected-object filter
		/// rejects it.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode SelectedNode
		{
			get
			{
				NListBoxItem item = ListBox.SelectedItem as NListBoxItem;
				INNode node = item == null ? null : item.Tag as INNode;
				// The result is null when nothing is selected, when the tag is not a node, or when
				// the selected-object filter rejects the node.
				if (node == null || !m_SelectedObjectFilter.Filter(node))
					return null;
				return node;
			}
			set
			{
				for (int i = 0; i < ListBox.Items.Count; i++)
				{
					// Tags are compared by reference, so only the same node instance matches. A
					// node that is not listed reaches the -1 below and clears the selection.
					if (ListBox.Items[i].Tag == value)
					{
						ListBox.SelectedIndex = i;
						return;
					}
				}
				ListBox.SelectedIndex = -1;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INFilter DisplayedObjectFilter
		{
			get { return m_DisplayedObjectFilter; }
			set { m_DisplayedObjectFilter = value; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INFilter SelectedObjectFilter
		{
			get { return m_SelectedObjectFilter; }
			set { m_SelectedObjectFilter = value; }
		}

		public event EventHandler SelectedObjectChanged;
		public event EventHandler SelectedObjectDoubleClicked;

		private void OnListBoxSelectedIndexChanged(object sender, EventArgs e)
		{
			// The list box's sender is replaced by this control, so handlers see the browser
			// rather than its inner list.
			if (SelectedObjectChanged != null)
				SelectedObjectChanged(this, e);
		}

		private void OnListBoxDoubleClick(object sender, EventArgs e)
		{
			if (SelectedObjectDoubleClicked != null)
				SelectedObjectDoubleClicked(this, e);
		}

		public NListBox ListBox;
		public NDomNodeListBoxItemBuilder ListBoxItemBuilder;
		private INNode m_Node;
		private INFilter m_DisplayedObjectFilter;
		private INFilter m_SelectedObjectFilter;
	}
}
