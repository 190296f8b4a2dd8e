/*
 * Defines tree-view commands. NNodeCommandList registers delete, move-up and move-down commands,
 * and NMoveUpCommand moves the selected tree node one place earlier among its siblings in both the
 * node model and the TreeView.
 */
using System;
using System.ComponentModel;

using System.Windows.Forms;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Editors
{ 
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class NNodeCommandList: NStudioNodeBase
	{
		public NNodeCommandList()
		{
			AddCommand( new NDeleteNodeCommand	() );
			AddCommand( new NMoveUpCommand		() );
			AddCommand( new NMoveNodeDownCommand() );
		}
	}

	[EditorBrowsable( EditorBrowsableState.Never )]
	[NIcon( "Framework.UpArrow.ico" )]
	public class NMoveUpCommand: NTreeCommand
	{
		public NMoveUpCommand() : base( "Move up" )
		{
		}
		public override bool CanExecute(ref NTreeEventInfo info)
		{
			TreeNode selNode = info.TreeView.SelectedNode;
			if ( selNode == null )
				return false;
			TreeNode parent = selNode.Parent;
			if ( parent == null )
				return false;
			int pos = parent.Nodes.IndexOf( selNode );
			// A first child at position 0, or a node with no parent tree node, cannot move up.
			return pos > 0;
		}
		public override void Execute(ref NTreeEventInfo info)
		{
			TreeNode selNode = info.TreeView.SelectedNode;
			INNode node = (INNode)selNode.Tag;
			INNodeComposite parentNode = node.ParentNode as INNodeComposite;
			TreeNode parent = selNode.Parent;
			// The model child moves first, and then the tree node is removed and reinserted one
			// place earlier, so a node at position 2 ends at position 1 in both.
			int pos = parentNode.IndexOfChild( node );
			parentNode.SetChildIndex( node, pos - 1 );
			pos = parent.Nodes.IndexOf( selNode );
			parent.Nodes.RemoveAt( pos );
			parent.Nodes.Insert( pos - 1, selNode );
			// The moved node is selected again after the remove and insert, and the tree is
			// refocused.
			info.TreeView.SelectedNode = selNode;
			info.TreeView.Focus();
		}
	}
}
