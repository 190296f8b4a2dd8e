using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// A tree command that adds a node of its own making (CreateNewNode) to the selected composite
	/// node, in the model and in the tree, and selects it. Null from CreateNewNode adds nothing.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class NContainerNodeCommand : NTreeCommand
	{
		public NContainerNodeCommand(string tooltipText) : base(tooltipText)
		{
		}

		public abstract INNode CreateNewNode();

		public override bool CanExecute(ref NTreeEventInfo info)
		{
			TreeNode selectedNode = info.TreeView.SelectedNode;
			return selectedNode != null && selectedNode.Tag is INNodeComposite;
		}

		public override void Execute(ref NTreeEventInfo info)
		{
			TreeNode selectedNode = info.TreeView.SelectedNode;
			INNode node = CreateNewNode();
			if (node == null)
				return;

			((INNodeComposite)selectedNode.Tag).AddChild(node);
			TreeNode treeNode = info.TreeNodeBuilder.BuildTreeNode(node);
			selectedNode.Nodes.Add(treeNode);
			info.TreeView.SelectedNode = treeNode;
			info.TreeView.Focus();
		}
	}
}
