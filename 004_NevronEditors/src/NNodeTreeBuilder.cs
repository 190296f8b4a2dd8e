using System;
using System.Collections;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Editors
{
	// Summary:
	// Provides a way to build a TreeView, based on an INNode, without editing capabilities	
	internal class NNodeTreeBuilder
	{
		#region Fields
		private INNode			m_Node;
		private INFilter		m_DisplayedObjectFilter;
		private Hashtable		m_NodeToTreeNodeMap;
		private NDomTreeNodeBuilder	m_TreeNodeBuilder;
		#endregion

		#region Constructors
		// Summary:
		// Constructs a tree builder for the given root
		public NNodeTreeBuilder(NDomTreeNodeBuilder treeNodeBuilder, INNode node, INFilter displayedObjectFilter)
		{
			m_DisplayedObjectFilter = displayedObjectFilter;
			m_Node = node;
			m_NodeToTreeNodeMap = new Hashtable();
			m_TreeNodeBuilder = treeNodeBuilder;
		}
		#endregion

		#region Methods
		// Summary:
		// Uses the specified TreeView to build a tree representation of the node passed to the tree builder
		public void BuildTree(TreeView treeView)
		{
			// Rebuilding starts from an empty map, so lookups never reach tree nodes from an
			// earlier build.
			m_NodeToTreeNodeMap.Clear();
			treeView.Nodes.Clear();
			TreeNode treeNode;
			
			INNodeContainer nodeContainer = m_Node as INNodeContainer;

			// The root is a single node, build the tree from that single root node
			if(nodeContainer == null)
			{
				// A single root rejected by the filter leaves the tree empty.
				if(m_DisplayedObjectFilter.Filter(m_Node))
				{
					treeNode = m_TreeNodeBuilder.BuildTreeNode(m_Node);
					treeView.Nodes.Add(treeNode);
					treeNode.Expand();
					m_NodeToTreeNodeMap[m_Node] = treeNode;
				}
				return;
			}

			// The root is a collection, build the tree from that this collection root node
			NNodeTreeEnumerator enumerator = new NNodeTreeEnumerator(nodeContainer, m_DisplayedObjectFilter, -1, TreeTraversalOrder.DepthFirstPreOrder);
			while(enumerator.MoveNext())
			{
				INNode node = (INNode)enumerator.Current;

				// Build the node
				treeNode = m_TreeNodeBuilder.BuildTreeNode(node);

				// Cache the built tree node
				m_NodeToTreeNodeMap[node] = treeNode;

				// A filtered-out parent is skipped and the child attaches to the nearest shown
				// ancestor, or becomes a root when none is shown.
				TreeNode parentTreeNode = GetTreeNodeParent(node);
				if(parentTreeNode == null)
					treeView.Nodes.Add(treeNode);
				else
					parentTreeNode.Nodes.Add(treeNode);
			}
			treeView.ExpandAll();
		}

		// Summary:
		// Returns the parent TreeNode, used to attach an INNode given its own parent representation. Returns
		// a null reference if such a representation is not currently aviliable in the m_NodeToTreeNodeMap
		public TreeNode GetTreeNodeParent(INNode node)
		{
			// Walks up past ancestors that were never added, such as filtered nodes or the root
			// container itself.
			for(INNode parent = node.ParentNode; parent != null; parent = parent.ParentNode)
				if(m_NodeToTreeNodeMap.Contains(parent))
					return (TreeNode)m_NodeToTreeNodeMap[parent];

			return null;
		}
		#endregion
	}
}
