using System;
using System.ComponentModel;
using Nevron.Utility;
using Nevron.Dom;


namespace Nevron.Dom
{
	/// <summary>
	/// Provides a set of uttility methods for manipulation with DOM trees.
	/// </summary>
	public class NNodeTree
	{
		#region Construction

		/// <summary>
		/// This is effectively a singleton static class and construction is not needed. 
		/// This constructor will never be called because the class is always used static.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public NNodeTree()
		{
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Checks if another node is an ancestor of a given node.
		/// </summary>
		/// <param name="ancestor">Other node.</param>
		/// <param name="node">Node.</param>
		/// <returns></returns>
		public static bool IsAncestorOfNode(INNode ancestor, INNode node)
		{
			//check parameters
			if(node == null)
				throw new ArgumentNullException("node");
			// The node itself does not count as its own ancestor, because the walk starts at the
			// parent.
			if(ancestor == null)
				throw new ArgumentNullException("ancestor");

			//Walk up the tree looking for the node.
			INNode currNode = node.ParentNode;
			
			while(currNode != null)
			{
				// Nodes are compared by reference, not by value.
				if(currNode == ancestor)
					return true;

				currNode = currNode.ParentNode;
			}

			//if we get to here, then it wasn't found
			return false;
		}
        
		/// <summary>
		/// Checks the hierarchy of parents of a specified node to return the first one that is accepted by a specified filter.
		/// </summary>
		/// <param name="node">Node from which to start the analysis. It is not included in the check.</param>
		/// <param name="filter">INFilter to check each ancestor node. If the specified filter is null the first ancestor node is returned.</param>
		/// <returns>the first accepted ancestor node or null if no ancestor node is accepted.</returns>
		public static INNode FirstAncestor(INNode node, INFilter filter)
		{
			//check parameters
			if(node == null)
				throw new ArgumentNullException("node");
			// With no filter, the direct parent is returned, which is null for a root.
			if(filter == null)
				return node.ParentNode;

			//We start our analysis from the parent node and walk up the tree
			INNode currNode = node.ParentNode;
			
			while(currNode != null)
			{
				if(filter.Filter(currNode))
					return currNode;
				
				currNode = currNode.ParentNode;
			}

			//if we get to here, then no ancestor node accepted the specified filter
			return null;
		}

		/// <summary>
		/// Returns the depth of this node in the branch of a given node.
		/// </summary>
		/// <param name="ancestor">Ancestor.</param>
		/// <param name="node">Node.</param>
		/// <returns>the depth of this node in the branch of the given node or 0 if the specified
		/// node is the the same as the specified ancestor.</returns>
		public static int DepthFromAncestor(INNode ancestor, INNode node)
		{
			//check parameters
			if(node == null)
				throw new ArgumentNullException("node");
			// A node equal to the ancestor has depth 0, its parent 1, its grandparent 2. For
			// example, if the ancestor is two levels above the node, the result is 2.
			if(ancestor == null)
				throw new ArgumentNullException("ancestor");

			//if the parent node is the specified ancestor return 0
			if(node == ancestor)
				return 0;

			//Walk up the tree looking for the node while incrimenting the counter
			int count = 1;
			INNode n = node.ParentNode;
			while(n != null)
			{
				// When the walk reaches the root without a match, an exception is thrown rather
				// than a sentinel returned.
				if(n == ancestor)
					return count;

				n = n.ParentNode;
				count++;
			}

			//if we get here it mens that the specified ancestor is not actually an ancestor
			throw new ArgumentException("The specified ancestor is not an ancestor of the specified node", "ancestor");
		}
        
		/// <summary>
		/// Checks the hierarchy of children of a specified node to show the series of ancestors.
		/// </summary>
		/// <param name="ancestor">Ancestor to check i the node is a descendant of.</param>
		/// <param name="node">node.</param>
		/// <returns>the list of ancestors of the specified node that proceed the specified ancestor
		/// or null if the ancestor is not an ancestor of the specified node or if the specified ancestor is the parent node of the specified node.</returns>
		public static NNodeList PathFromAncestor(INNode ancestor, INNode node)
		{
			// Null arguments throw here through IsAncestorOfNode.
			if(!IsAncestorOfNode(ancestor, node))
				return null;

			//check if in fact the node is the parent
			INNode n = node.ParentNode;
			// A direct child has an empty path, and this is returned as null rather than as an
			// empty list.
			if(n == ancestor)
				return null;

			// Inserting at 0 orders the path from the node just below the ancestor down to the
			// node's parent. Both ends are excluded. For A>B>C>D with ancestor A and node D, the
			// path is [B, C].
			NNodeList path = new NNodeList();

			//Start at the node and work back up the tree
			while(n != null)
			{
				//exit loop when we get to the specified ancestor
				if(n == ancestor)
					return path;

				//add the new node
				path.Insert(0, n);

				//move up the hierarchy
				n = n.ParentNode;
			}

			//shouldn't ever get here, because we should pass though the above test and return before this
			return null;
		}
        		
		/// <summary>
		/// Checks if a given node is a branch, i.e. a node that can be child of other nodes and may have children, which can be a branch as well.
		/// </summary>
		/// <param name="node">Node to check.</param>
		/// <returns>true if the node is branch, false if it is a leaf.</returns>
		public static bool IsBranch(INNode node)
		{
			// A null node is not a branch.
			return node is INNodeContainer;
		}

		/// <summary>
		/// Gets the count of the child nodes of a specified branch node.
		/// </summary>
		/// <param name="node">Node for which to retrieve children count.</param>
		/// <returns>the count of the child nodes of the specified branch node or -1 if the specified node is a leaf.</returns>
		public static int BranchChildrenCount(INNode node, INFilter filter)
		{
			INNodeContainer branch = node as INNodeContainer;

			if(branch != null)
				return branch.ChildrenCount(filter);

			// -1 separates a leaf from a branch with zero matching children.
			return -1;
		}

		/// <summary>
		/// Gets the children of a given branch node.
		/// </summary>
		/// <param name="node">Branch node from which to get the children.</param>
		/// <param name="filter">A filter that determines which child nodes should be included.</param>
		/// <returns>the children of the specified branch node copied in a NNodeList object or null if that branch node has no children.</returns>
		public static NNodeList BranchChildren(INNode node, INFilter filter)
		{
			//check parameters
			if(node == null)
				throw new ArgumentNullException("node");

			INNodeContainer branch = node as INNodeContainer;

			if(branch != null)
			{
				return branch.Children(filter);
			}

			return null;
		}
                
		/// <summary>
		/// Gets the descendants of a given branch node.
		/// </summary>
		/// <param name="node">Branch node from which to get the descendants.</param>
		/// <param name="filter">A filter that determines which descendants (including children) should be included.</param>
		/// <param name="depth">Depth of the children's children to include or -1 for infinite depth.</param>
		/// <returns>the descendants of the specified branch node copied in a NNodeList object or null of ther are no descendants.</returns>
		public static NNodeList BranchDescendants(INNode node, INFilter filter, int depth)
		{
			//check parameters
			if(node == null)
				throw new ArgumentNullException("node");

			INNodeContainer branch = node as INNodeContainer;

			if(branch != null)
			{
				return branch.Descendants(filter, depth);
			}

			return null;
		}
        
		/// <summary>
		/// Gets the depth of the branch of which a given node is a parent.
		/// </summary>
		/// <param name="node">Node.</param>
		/// <param name="filter">A filter that determines which descendants (including children) should be taken into account for the depth evaluation.</param>
		/// <returns>the depth of the branch of which the given is a parent. The depth is determined as the number of
		/// ancestors between the farest child of that node and the parent. If that node is a lea, then -1 is returned.</returns>
		public static int BranchDepth(INNode node, INFilter filter)
		{
			if(!IsBranch(node))
				return -1;

			int maxDepth = -1, depth;
			// A branch whose Children returns null would make the Count access below throw.
			NNodeList children = NNodeTree.BranchChildren(node, filter);

			int count = children.Count;
			for(int i=0; i<count; i++)
			{
				depth = NNodeTree.BranchDepth(children[i], filter);
				if(depth > maxDepth)
					maxDepth = depth;
			}

			// A branch with no children gives -1+1 = 0. A branch whose children are all leaves
			// also gives 0, because each leaf returns -1. A branch with grandchildren gives 1.
			return maxDepth+1;
		}

		/// <summary>
		/// Gets the first node after a given node that is accepted by a given filter testing in a pre-order manner from left to right.
		/// </summary>
		/// <param name="node">Node from which to provide tree navigation.</param>
		/// <param name="filter">A filter that determines which ndoes should be visited.</param>
		/// <returns>The first node after a given node that is accepted by a given filter or null if such node cannot be found (i.e. pointing to the last node in the tree).</returns>
		public static INNode NextNode(INNode node, INFilter filter)
		{
			// The filter must not be null, or Filter throws unless there is no next node.
			INNode newNode = NextNode(node);

			//check if we have found a node
			while(newNode != null && !filter.Filter(newNode))
				newNode = NextNode(newNode);

			return newNode;
		}

		/// <summary>
		/// Gets the first node before a given node that is accepted by a given filter testing in a pre-order manner from left to right.
		/// </summary>
		/// <param name="node">Node from which to provide tree navigation.</param>
		/// <param name="filter">A filter that determines which ndoes should be visited.</param>
		/// <returns>The first node before a given node that is accepted by a given filter or null if such node cannot be found (i.e. pointing to the last node in the tree).</returns>
		public static INNode PrevNode(INNode node, INFilter filter)
		{
			// The filter must not be null, or Filter throws unless there is no previous node.
			INNode newNode = PrevNode(node);

			//check if we have found a node
			while(newNode != null && !filter.Filter(newNode))
				newNode = PrevNode(newNode);

			return newNode;
		}

		/// <summary>
		/// Gets the node after a given node in a pre-order manner from left to right.
		/// </summary>
		/// <param name="node">Node from which to get the descendants.</param>
		/// <returns>the node after a given node in a pre-order manner from left to right</returns>
		public static INNode NextNode(INNode node)
		{
			if(node == null)
				return null;

			// Pre-order: the first child comes before any sibling.
			INNodeContainer branch = node as INNodeContainer;

			//check if the node has children
			if(branch != null && branch.ChildrenCount(null) > 0)
				return branch.GetChildAt(0);

			//go up the tree while searching for the next 'borother' of the node
			INNodeContainer parent;
			// Climbs until some ancestor has a later sibling. Each level calls IndexOfChild, so
			// the cost grows with depth times child count.
			int ownIndex;
			while(true)
			{
				parent = node.ParentNode as INNodeContainer;

				//check if we have reached the top of the tree
				if(parent == null)
					break;

				//get the index of the node in its parent
				ownIndex = parent.IndexOfChild(node);

				//check if the node is a non-last child
				if(ownIndex != parent.ChildrenCount(null)-1)
					return parent.GetChildAt(ownIndex+1);

				//the node has no more adjacent nodes -> process at an upper level
				node = parent;
			}

			// Reached only from the last node in pre-order, or from a root with no children.
			return null;
		}

		/// <summary>
		/// Gets the node before a given node in a pre-order manner from left to right.
		/// </summary>
		/// <param name="node">Node from which to get the ancestors.</param>
		/// <returns>the node before a given node in a pre-order manner from left to right</returns>
		public static INNode PrevNode(INNode node)
		{
			// A node without a parent has no previous node, because the root is first in
			// pre-order.
			if(node == null)
				return null;
			
			//go up the tree while searching for the previous 'borother' of the node
			INNodeContainer parent;
			int ownIndex;
			while(true)
			{
				parent = node.ParentNode as INNodeContainer;

				//check if we have reached the top of the tree
				if(parent == null)
					break;

				//get the index of the node in its parent
				ownIndex = parent.IndexOfChild(node);

				//check if the node is a non-first child
				if(ownIndex != 0)
				{
					// The previous node is the deepest, rightmost descendant of the left sibling.
					node = parent.GetChildAt(ownIndex-1);

					//move to the last descendant of the found node
					INNodeContainer branch = node as INNodeContainer;
					while(branch != null && branch.ChildrenCount(null) > 0)
					{
						node = branch.GetChildAt(branch.ChildrenCount(null)-1);						
						branch = node as INNodeContainer;
					}

					return node;
				}

				//a first child comes right after its parent
				return parent;
			}

			// Reached only from the root, which is first in pre-order.
			return null;
		}

		#endregion
	}
		
}
