using System;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.UI.WinForm.Controls;
using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.Editors
{
	// Summary:
	// Provides a way to specify a custom command icon
	[EditorBrowsable(EditorBrowsableState.Never)]
	[NIconAttribute("Framework.DownArrow.ico")]
	public class NMoveNodeDownCommand : NTreeCommand
	{		
		// Summary:
		// Constructor
		public NMoveNodeDownCommand() : base("Move down")
		{
		}
		// Summary:
		// Overriden to determine whether the command can be executed or not.
		public override bool CanExecute(ref NTreeEventInfo info)
		{
			TreeNode selectedNode = info.TreeView.SelectedNode;
			if(selectedNode == null)
				return false;

			TreeNode parentTreeNode = selectedNode.Parent;
			if(parentTreeNode == null)
				return false;

			// Enabled only when the node is not already last among its tree siblings.
			int nodeIndex = parentTreeNode.Nodes.IndexOf(selectedNode);
			return nodeIndex < parentTreeNode.Nodes.Count - 1;
		}
		// Summary:
		// Overriden to execute the command.
		public override void Execute(ref NTreeEventInfo info)
		{
			TreeNode selectedNode = info.TreeView.SelectedNode;

			INNode node = (INNode)selectedNode.Tag;
			INNodeComposite parentNode = node.ParentNode as INNodeComposite;
			TreeNode parentTreeNode = selectedNode.Parent;
			// The model index and the tree index are taken separately, since filtered children
			// make them differ.
			int nodeIndex = parentNode.IndexOfChild(node);
			parentNode.SetChildIndex(node, nodeIndex+1);

			// update the UI
			nodeIndex = parentTreeNode.Nodes.IndexOf(selectedNode);
			// Removing then reinserting at index + 1 swaps the node with its next sibling; the
			// selection is reset because removal clears it.
			parentTreeNode.Nodes.RemoveAt(nodeIndex);
			parentTreeNode.Nodes.Insert(nodeIndex+1, selectedNode);
		
			info.TreeView.SelectedNode = selectedNode;
			info.TreeView.Focus();
		}
	}
}
