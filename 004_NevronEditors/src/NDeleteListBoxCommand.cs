/*
 * Deletes the list box's selected item and the DOM node stored in its Tag from that node's parent
 * composite, then moves the selection back to the item before it. The command can execute only
 * while an item is selected.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;

namespace Nevron.Editors
{
	#region NDeleteListBoxCommand
	[NIcon("Framework.Delete.ico")]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NDeleteListBoxCommand : NListBoxCommand
	{
		#region Constructors
		public NDeleteListBoxCommand(string tooltipText)
			:base(tooltipText)
		{
		}
		public NDeleteListBoxCommand()
			:base("Delete")
		{
		}
		#endregion


		#region Overrides
		public override bool CanExecute(ref NListBoxCommandInfo info)
		{
			return info.ListBox.SelectedItem != null;
		}
		public override void Execute(ref NListBoxCommandInfo info)
		{
			NListBox listBox = info.ListBox;
			NListBoxItem item = (NListBoxItem)listBox.SelectedItem;

			int index = listBox.Items.IndexOf(item);
			listBox.Items.RemoveAt(index);

			INNode node = item.Tag as INNode;
			INNodeComposite composite = node.ParentNode as INNodeComposite;

			composite.RemoveChild(node);

			// The selection moves to the previous item. For example, deleting index 2 selects
			// index 1, and deleting index 0 clamps to 0, which selects the new first item. When
			// the list is now empty, 0 is not less than Count, so nothing is selected.
			index = index - 1;
			if (index < 0)
				index = 0;

			if (index < listBox.Items.Count)
				listBox.SelectedIndex = index;

			listBox.Focus();
		}
		#endregion
	}
	#endregion
}
