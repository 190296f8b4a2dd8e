using System;
using System.ComponentModel;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;

namespace Nevron.Editors
{
	/// <summary>
	/// Command to move a list box item down
	/// </summary>
	[
	EditorBrowsable(EditorBrowsableState.Never),
	NIcon("Framework.DownArrow.ico")
	]
	public class NMoveDownCommand : NListBoxCommand
	{
		#region Constructors

		public NMoveDownCommand() : base("Move Down")
		{
		}

		#endregion

		#region Public Methods
		/// <summary>
		/// Check if the command can execute
		/// </summary>
		public override bool CanExecute(ref NListBoxCommandInfo info)
		{
			// check if there is a selected item
			NListBox listBox = info.ListBox;

			NListBoxItem item = (NListBoxItem)listBox.SelectedItem;

			if (item == null)
			{
				return false;
			}
			
			int index = listBox.Items.IndexOf(item);

			// False for the last item, since there is no position below it.
			return index < listBox.Items.Count - 1;
		}
		/// <summary>
		/// Execute the command
		/// </summary>
		public override void Execute(ref NListBoxCommandInfo info)
		{
			// execute the command
			NListBox listBox = info.ListBox;

			// remove and insert one position lower
			NListBoxItem item = (NListBoxItem)listBox.SelectedItem;

			// Relies on CanExecute: an item is selected and it is not the last one.
			int index = listBox.Items.IndexOf(item);

			// After removal the item below moves up into index, so inserting at index + 1 puts the
			// item just after it; A,B,C with A selected becomes B,A,C.
			listBox.Items.Remove(item);
			listBox.Items.Insert(index + 1, item);
            
			// get the item as node
			Nevron.Dom.INNode node = item.Tag as Nevron.Dom.INNode;

			// get the node parent
			Nevron.Dom.INNodeComposite parent = node.ParentNode as Nevron.Dom.INNodeComposite;

			// move it down
			parent.SetChildIndex(node, index + 1);

			// select it
			listBox.SelectedIndex = index + 1;
			listBox.Focus();
		}

		#endregion
	}
}
