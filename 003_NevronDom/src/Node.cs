using System.Collections;
using Nevron.Utility;

namespace Nevron.Dom
{
	#region NodeType

	/// <summary>
	/// Specifies the type of a node.
	/// Used for fast node type checking.
	/// </summary>
	public enum NodeType
	{
		/// <summary>
        /// The type of the NNode class.
        /// </summary>
		Node = 1,
		/// <summary>
        /// The type of the NNodeContainer class.
        /// </summary>
		NodeContainer = Node | 2,
		/// <summary>
        /// The type of the NElement class.
        /// </summary>
		Element = Node | 4,
		/// <summary>
        /// The type of the NElementContainer class.
        /// </summary>
		ElementContainer = Element | 8
	}

	#endregion

	#region INNode

	/// <summary>
	/// INode is the interface implemented by NNode
	/// </summary>
	public interface INNode
	{
		/// <summary>
		/// Members of this interface are navigation links only. Changing children is handled by
		/// INNodeComposite.
		/// </summary>
		INNode RootNode
		{
			get;
		}
		INNode ParentNode
		{
			get;
		}
	}

	#endregion

	#region INNodeContainer

	/// <summary>
	/// INodeContainer is the interface implemented by NNodeContainer.
	/// It defines methods for managing and querying child nodes.
	/// </summary>
	public interface INNodeContainer : INNode
	{
		/// <summary>
		/// Gets the zero based index of the given child node.
		/// If node is null or not a child node, -1 is returned. 
		/// </summary>
		/// <param name="node">The node to lookup.</param>
		/// <returns>The zero based index of the child or -1.</returns>
		int IndexOfChild(INNode node);
		/// <summary>
		/// Gets the child node at the given index.
		/// </summary>
		/// <param name="index">The zero based index of the child node to get.</param>
		/// <returns>An instance of INNode.</returns>
		INNode GetChildAt(int index);
		/// <summary>
		/// Sets the z-order index of an existing child node.
		/// </summary>
		/// <param name="node">The child node to modify.</param>
		/// <param name="index">The new z-order index to give.</param>
		/// <returns>The actual assigned z-order index.</returns>
		int SetChildIndex(INNode node, int index);
		/// <summary>
		/// Gets whether a given node is a child node.
		/// </summary>
		/// <param name="node">The node to lookup.</param>
		/// <returns>True if node is a child node or false otherwise.</returns>
		bool IsChild(INNode node);
		/// <summary>
		/// Gets the total number of child nodes.
		/// </summary>
		/// <param name="filter">Optional filter for filtering out some children. 
		/// NFilter.NullInstance is always assumed.</param>
		/// <returns>The number of the filtered children.</returns>
		int ChildrenCount(INFilter filter);
		/// <summary>
		/// Gets a node list containing all children.
		/// </summary>
		/// <param name="filter">Optional filter for filtering out some children. 
		/// NFilter.NullInstance is always assumed.</param>
		/// <returns>A node list containing the children.</returns>
		NNodeList Children(INFilter filter);
		/// <summary>
		/// Appends all children to a given node list.
		/// </summary>
		/// <param name="filter">Optional filter for filtering out some children. 
		/// NFilter.NullInstance is always assumed.</param>
		/// <param name="list">The list where to store the found children.
		/// null not to check.
		/// </param>
		void AccumulateChildren(INFilter filter, NNodeList list);
		/// <summary>
		/// Gets whether a given node is a descendant in the tree structure.
		/// </summary>
		/// <param name="node">The node to lookup.</param>
		/// <param name="depth">The search depth.</param>
		/// <returns>True if node is a descendant of this node or false otherwise.</returns>
		bool IsDescendant(INNode node, int depth);
		/// <summary>
		/// Gets the total descendant count in the tree structure.
		/// </summary>
		/// <param name="filter">Optional filter for filtering out some descendants. 
		/// NFilter.NullInstance is always assumed.</param>
		/// <param name="depth">The search depth. 0 means no depth, 1 means only children, -1 means infinite depth.</param>
		/// <returns>The number of filtered descendants.</returns>
		int DescendantsCount(INFilter filter, int depth);
		/// <summary>
		/// Gets all descendants in the tree structure.
		/// </summary>
		/// <param name="filter">Optional filter for filtering out some descendants. 
		/// NFilter.NullInstance is always assumed.</param>
		/// <param name="depth">The search depth. 0 means no depth, 1 means only children, -1 means infinite depth.</param>
		/// <returns>A node list containing the filtered descendants.</returns>
		NNodeList Descendants(INFilter filter, int depth);
		/// <summary>
		/// Appends all descendants to the specified node list.
		/// </summary>
		/// <param name="filter">Optional filter for filtering out some descendants. 
		/// NFilter.NullInstance is always assumed.</param>
		/// <param name="depth">The search depth. 0 means no depth, 1 means only children, -1 means infinite depth.</param>
		/// <param name="list">The list where to store the found children.
		/// </param>
		void AccumulateDescendants(INFilter filter, int depth, NNodeList list);
		/// <summary>
		/// Gets an enumerator over the children.
		/// </summary>
		/// <param name="filter">Optional filter. NFilter.NullInstance is always assumed.</param>
		/// <returns>An enumerator over the filtered children.</returns>
		NNodeEnumerator GetEnumerator(INFilter filter);
		/// <summary>
		/// Gets an enumerator over the children.
		/// </summary>
		/// <returns>An enumerator over the children.</returns>
		IEnumerator GetEnumerator();
	}
	#endregion

	#region INNodeComposite

	/// <summary>
	/// Exposes methods to add and remove child nodes from a node instance implementing this interface.
	/// </summary>
	public interface INNodeComposite : INNodeContainer
	{
		/// <summary>
		/// Adds a node to the list of children nodes of this one. This is equivalent to calling InsertChild
		/// with a valid index equal to the count of the children.
		/// </summary>
		/// <param name="node">The child node to add.</param>
		void AddChild(INNode node);
		/// <summary>
		/// Inserts a node into the list of children nodes.
		/// If index is -1, a values equals to the number of children is assumed.
		/// If the index is larger than the number of children, it is set to the number of childen 
		/// (e.g. the node is appended).
		/// </summary>
		/// <param name="index">The z-position of the node.</param>
		/// <param name="node">The child node to insert.</param>
		void InsertChild(int index, INNode node);
		/// <summary>
		/// Indicates whether a given node can be inserted. Specifying -1 as an index means inserting the 
		/// node as last, so you can not specify -1 for argument index.
		/// </summary>
		/// <param name="index">A zero based index of the child.</param>
		/// <param name="node">The node to insert.</param>
		/// <returns>True if the child can be inserted or false otherwise.</returns>
		bool CanInsertChild(int index, INNode node);
		/// <summary>
		/// Removes a node from the chilren list.
		/// </summary>
		/// <param name="node">The child to remove.</param>
		void RemoveChild(INNode node);
		/// <summary>
		/// Removes a node from the chilren list.
		/// </summary>
		/// <param name="index">The zero based index of the child to remove.</param>
		void RemoveChildAt(int index);
		/// <summary>
		/// Removes all children from this node instance.
		/// </summary>
		void RemoveAllChildren();
		/// <summary>
		/// Indicates whether a given node can be removed.
		/// </summary>
		/// <param name="node">Node to check.</param>
		/// <returns>True if the child can be remove or false otherwise.</returns>
		bool CanRemoveChild(INNode node);
	}
	#endregion

}
