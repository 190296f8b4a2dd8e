using System;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Editors
{
	/// <summary>
	/// Shows a node and its descendants (those the displayed-object filter passes) in a tree view,
	/// each tree node tagged with its DOM node.
	/// </summary>
	public class NDomTreeBrowserUC : UserControl, INDomNodeBrowser
	{
		public NDomTreeBrowserUC()
		{
			m_DisplayedObjectFilter = new NTrueFilter();
			m_SelectedObjectFilter = new NTrueFilter();
			DomTreeNodeBuilder = new NDomTreeNodeBuilder();

			DomTreeView = new TreeView();
			DomTreeView.Dock = DockStyle.Fill;
			DomTreeView.HideSelection = false;
			DomTreeView.ImageList = DomTreeNodeBuilder.ImageList;
			DomTreeView.AfterSelect += new TreeViewEventHandler(OnTreeViewAfterSelect);
			DomTreeView.DoubleClick += new EventHandler(OnTreeViewDoubleClick);
			Controls.Add(DomTreeView);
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
				m_SelectedNode = null;
				if (value == null)
				{
					DomTreeView.Nodes.Clear();
					return;
				}
				new NNodeTreeBuilder(DomTreeNodeBuilder, value, m_DisplayedObjectFilter).BuildTree(DomTreeView);
			}
		}

		/// <summary>
		/// The node of the selected tree node, or null when none is selected or the selected-object
		/// filter rejects it. It is kept apart from the tree view, which forgets its selection when its
		/// window goes (under Mono, when a dialog that hosts it closes).
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode SelectedNode
		{
			get
			{
				if (m_SelectedNode == null || !m_SelectedObjectFilter.Filter(m_SelectedNode))
					return null;
				return m_SelectedNode;
			}
			set
			{
				DomTreeView.SelectedNode = FindTreeNode(DomTreeView.Nodes, value);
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

		private static TreeNode FindTreeNode(TreeNodeCollection treeNodes, INNode node)
		{
			foreach (TreeNode treeNode in treeNodes)
			{
				if (treeNode.Tag == node)
					return treeNode;
				TreeNode found = FindTreeNode(treeNode.Nodes, node);
				if (found != null)
					return found;
			}
			return null;
		}

		private void OnTreeViewAfterSelect(object sender, TreeViewEventArgs e)
		{
			m_SelectedNode = e.Node == null ? null : e.Node.Tag as INNode;
			if (SelectedObjectChanged != null)
				SelectedObjectChanged(this, e);
		}

		private void OnTreeViewDoubleClick(object sender, EventArgs e)
		{
			if (SelectedObjectDoubleClicked != null)
				SelectedObjectDoubleClicked(this, e);
		}

		public TreeView DomTreeView;
		public NDomTreeNodeBuilder DomTreeNodeBuilder;
		private INNode m_Node;
		private INNode m_SelectedNode;
		private INFilter m_DisplayedObjectFilter;
		private INFilter m_SelectedObjectFilter;
	}
}
