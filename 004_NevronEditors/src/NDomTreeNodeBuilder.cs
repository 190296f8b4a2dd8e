using System.Windows.Forms;
using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NDomTreeNodeBuilder.
	/// </summary>
	public class NDomTreeNodeBuilder : NStudioBase
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NDomTreeNodeBuilder()
		{
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Executes Build Tree Node request.
		/// This method is part of NDomTreeNodeNode pattern implementation.
		/// </summary>
		public virtual TreeNode BuildTreeNode(Nevron.Dom.INNode node)
		{
			// create a node with the node type name
			TreeNode treeNode = new TreeNode();
			
			// The text comes from NDomHelpers; the icon is chosen by the node's runtime type.
			treeNode.Text = NDomHelpers.GetDefaultNodeName(node);

			// update the image
			treeNode.ImageIndex = this.GetImageIndexForType(node.GetType());
			// The same icon is used when selected, so selecting the node does not change its
			// image.
			treeNode.SelectedImageIndex = treeNode.ImageIndex;

			// save as tag to create the binding
			treeNode.Tag = node;


			// Returns a single node; no child nodes are added here.
			return treeNode;
		}

		#endregion
	}
}
