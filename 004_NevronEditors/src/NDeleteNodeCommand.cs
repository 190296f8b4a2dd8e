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
	[NIconAttribute("Framework.Delete.ico")]
	public class NDeleteNodeCommand : NTreeCommand
	{		
		// Summary:
		// Constructor
		public NDeleteNodeCommand() : base("Delete")
		{
		}
		// Summary:
		// Overriden to determine whether the command can be executed or not.
		public override bool CanExecute(ref NTreeEventInfo info)
		{
			TreeNode selectedNode = info.TreeView.SelectedNode;
			if(selectedNode == null)
				return false;
			INNode node = (INNode)selectedNode.Tag;
			// Only a node whose parent is an INNodeComposite can be removed; roots and nodes under
			// plain containers cannot.
			return node.ParentNode as INNodeComposite != null;
		}
		// Summary:
		// Overriden to execute the command.
		public override void Execute(ref NTreeEventInfo info)
		{
			TreeNode selectedNode = info.TreeView.SelectedNode;
			// Assumes a tree parent exists; a selected tree root whose model parent is composite
			// makes the removal below throw.
			TreeNode parentTreeNode = selectedNode.Parent;

			INNode node = (INNode)selectedNode.Tag;
			INNodeComposite parentNode = node.ParentNode as INNodeComposite;
			// The model is changed first; the tree node is removed afterwards so the view matches
			// it.
			parentNode.RemoveChild(node);

			// update the UI
			parentTreeNode.Nodes.Remove(selectedNode);
		
			info.TreeView.Focus();
		}
	}
}
