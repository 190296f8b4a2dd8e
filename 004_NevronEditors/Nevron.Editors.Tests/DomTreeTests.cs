/*
 * Builds Windows Forms tree views over small TElement models and checks that the delete and
 * move-down commands change the model and the tree together. It also checks that NStudioBase hands
 * out one image index per command type. Each tree test builds the tree once with NNodeTreeBuilder,
 * then makes one NTreeEventInfo from the node builder and the tree view. The commands read the
 * current selection through that object, so the selection is set before each CanExecute or
 * Execute.
 */
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.Dom.Tests;
using Nevron.Editors;
using Nevron.Utility;
using Xunit;

namespace Nevron.Editors.Tests
{
	public class DomTreeTests
	{
		static TElement MakeModel()
		{
			// Gives root the children a, b and c, with a1 as the only child of a; a1 has no next
			// sibling, so it can be deleted but not moved down.
			return new TElement("root", new TElement("a", new TElement("a1")), new TElement("b"), new TElement("c"));
		}

		// A DOM shown in a tree; the delete and move-down commands change the model and the tree alike.
		[Fact]
		public void TreeCommandsEditTheModelAndTheTree()
		{
			TElement root = MakeModel();
			using (TreeView treeView = new TreeView())
			using (NDomTreeNodeBuilder nodeBuilder = new NDomTreeNodeBuilder())
			{
				new NNodeTreeBuilder(nodeBuilder, root, new NTrueFilter()).BuildTree(treeView);
				Assert.Equal(new[] { "root" }, Names(treeView.Nodes));
				TreeNodeCollection top = treeView.Nodes[0].Nodes;
				Assert.Equal(new[] { "a", "b", "c" }, Names(top));
				Assert.Equal("a1", top[0].Nodes[0].Text);

				NTreeEventInfo info = new NTreeEventInfo(nodeBuilder, treeView);
				NMoveNodeDownCommand moveDown = new NMoveNodeDownCommand();
				NDeleteNodeCommand delete = new NDeleteNodeCommand();

				// the root has no parent: it can't be moved or deleted
				treeView.SelectedNode = treeView.Nodes[0];
				Assert.False(moveDown.CanExecute(ref info));
				Assert.False(delete.CanExecute(ref info));

				TreeNode a1 = top[0].Nodes[0];
				treeView.SelectedNode = a1;
				Assert.True(delete.CanExecute(ref info));
				Assert.False(moveDown.CanExecute(ref info));
				delete.Execute(ref info);
				// The delete reaches the model as well: a, child 0 of root, is left with no
				// children.
				Assert.Equal(0, ((TElement)root.GetChildAt(0)).ChildrenCount(null));
				Assert.Empty(top[0].Nodes);
			}
		}

		[Fact]
		public void MoveDownSwapsWithTheNextSibling()
		{
			TElement parent = new TElement("p", new TElement("x"), new TElement("y"));
			TElement root = new TElement("root", parent);
			using (TreeView treeView = new TreeView())
			using (NDomTreeNodeBuilder nodeBuilder = new NDomTreeNodeBuilder())
			{
				new NNodeTreeBuilder(nodeBuilder, root, new NTrueFilter()).BuildTree(treeView);
				NTreeEventInfo info = new NTreeEventInfo(nodeBuilder, treeView);
				TreeNode p = treeView.Nodes[0].Nodes[0];
				treeView.SelectedNode = p.Nodes[0];
				NMoveNodeDownCommand moveDown = new NMoveNodeDownCommand();
				Assert.True(moveDown.CanExecute(ref info));
				moveDown.Execute(ref info);
				Assert.Equal("y", ((TElement)parent.GetChildAt(0)).Name);
				Assert.Equal(new[] { "y", "x" }, Names(p.Nodes));
				// The selection follows the moved node, which is now last among its siblings, so
				// the next CanExecute is false.
				Assert.Equal("x", treeView.SelectedNode.Text);
				Assert.False(moveDown.CanExecute(ref info));
			}
		}

		// Commands get the icon their type names; types with one icon share one image.
		[Fact]
		public void CommandIconsComeFromTheirTypes()
		{
			using (NStudioBase images = new NStudioBase())
			{
				int delete = images.GetImageIndexForType(typeof(NDeleteNodeCommand));
				int down = images.GetImageIndexForType(typeof(NMoveNodeDownCommand));
				// A fresh NStudioBase gives delete index 0 and move-down index 1. Asking for
				// delete again returns the same index without adding an image. A type with no icon
				// gets -1 and adds none, so the list ends with 2 images.
				Assert.Equal(0, delete);
				Assert.Equal(1, down);
				Assert.Equal(delete, images.GetImageIndexForType(typeof(NDeleteNodeCommand)));
				Assert.Equal(2, images.ImageList.Images.Count);
				Assert.Equal(-1, images.GetImageIndexForType(typeof(string)));
			}
		}

		static string[] Names(TreeNodeCollection nodes)
		{
			// Copies the node texts in collection order; an empty collection gives an empty array.
			string[] names = new string[nodes.Count];
			for (int i = 0; i < nodes.Count; i++)
				names[i] = nodes[i].Text;
			return names;
		}
	}
}
