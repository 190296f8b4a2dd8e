/*
 * Walks the subtree of a container one node per MoveNext, in breadth-first, depth-first pre-order
 * or depth-first post-order. It uses a queue or a stack that Reset seeds with the root container
 * itself. A node that fails the filter is still expanded, so its matching descendants are yielded,
 * but MoveNext does not stop on it. With a depth other than -1, a node's children are not expanded
 * once its depth below the root, as NNodeTree.DepthFromAncestor reports it, has reached that
 * depth. Post-order also records popped nodes in a hashtable, so a parent comes out only after all
 * its children.
 */
using System;
using System.Collections;

using Nevron.Utility;

namespace Nevron.Dom
{
	// NNodeTreeEnumerator
	// Enumerates a container's child tree
	public class NNodeTreeEnumerator : IEnumerator
	{
		#region Fields

		// Filter
		internal INFilter m_filter;
		// Leaves depth
		internal int m_leaves_depth;
		// Traversal order
		internal TreeTraversalOrder m_order;
		// Container
		internal INNodeContainer m_Container;
		// Current node
		internal INNode m_Current;
		// Depth first stack
		internal Stack m_Stack;
		// Visited nodes in post order traversal
		internal Hashtable m_PostOrderVisited;
		// Breadth first queue
		internal Queue m_queue;

		#endregion

		#region Constructors

		// NNodeTreeEnumerator(container, order)
		public NNodeTreeEnumerator(INNodeContainer container, TreeTraversalOrder order)
		{
			// No filter and a depth of -1 walk the whole subtree.
			Initialize(container, null, -1, order);
		}
		// NNodeTreeEnumerator(container, filter, depth, order)
		public NNodeTreeEnumerator(INNodeContainer container, INFilter filter, int depth, TreeTraversalOrder order)
		{
			Initialize(container, filter, depth, order);
		}

		#endregion

		#region Properties

		// Current
		public object Current
		{
			get
			{
				// m_Current is null only before a successful MoveNext. If the queue or stack is
				// then empty, the walk ended without yielding anything; otherwise it has not
				// started.
				if (m_Current != null)
					return m_Current;

				switch (m_order)
				{
					case TreeTraversalOrder.BreadthFirst:
						if (m_queue.Count == 0)
							throw new InvalidOperationException("Enum Ended");
						break;
					case TreeTraversalOrder.DepthFirstPostOrder:
					case TreeTraversalOrder.DepthFirstPreOrder:
						if (m_Stack.Count == 0)
							throw new InvalidOperationException("Enum Ended");
						break;
				}

				throw new InvalidOperationException("Enum Not Started");
			}
		}

		#endregion

		#region Interface Implementation

		// MoveNext()
		public bool MoveNext()
		{
			switch (m_order)
			{
				case TreeTraversalOrder.BreadthFirst:
					return BreadthFirstMoveNext();
				case TreeTraversalOrder.DepthFirstPostOrder:
					return DepthFirstPostOrderMoveNext();
				case TreeTraversalOrder.DepthFirstPreOrder:
					return DepthFirstPreOrderMoveNext();
				// An unknown order yields nothing.
				default:
					return false;
			}
		}
		// Reset()
		public void Reset()
		{
			// Reset rebuilds only the structure for the chosen order and re-seeds it with the
			// root, so the next MoveNext starts over.
			switch (m_order)
			{
				case TreeTraversalOrder.BreadthFirst:
					m_queue = new Queue();
					m_queue.Enqueue(m_Container);
					break;
				case TreeTraversalOrder.DepthFirstPreOrder:
					m_Stack = new Stack();
					m_Stack.Push(m_Container);
					break;
				case TreeTraversalOrder.DepthFirstPostOrder:
					m_Stack = new Stack();
					m_Stack.Push(m_Container);
					m_PostOrderVisited = new Hashtable();
					break;
			}

			m_Current = null;
		}

		#endregion

		#region Implementation Helpers

		// Initialize(container, filter, depth, order)
		private void Initialize(INNodeContainer container, INFilter filter, int depth, TreeTraversalOrder order)
		{
			if (container == null)
				throw new ArgumentNullException("container");

			m_Container = container;
			m_filter = filter;
			m_leaves_depth = depth;
			m_order = order;

			// Initialize ends with Reset so the enumerator is ready for its first MoveNext.
			Reset();
		}
		bool BreadthFirstMoveNext()
		{
			INNode node;

			do
			{
				if (m_queue.Count == 0)
					return false;

				node = m_queue.Dequeue() as INNode;

				INNodeContainer container = node as INNodeContainer;
	
				if (container != null)
				{
					bool enqueue_children = true;

					if (m_leaves_depth != -1)
					{
						int node_current_depth = NNodeTree.DepthFromAncestor(m_Container, node);

						// The node itself is still yielded; only its children are held back.
						if (node_current_depth >= m_leaves_depth)
							enqueue_children = false;
					}
					
					if (enqueue_children)
					{
						// Children are queued in order, so siblings come out left to right, one
						// level at a time.
						NNodeList children = container.Children(null);
						int count = children.Count;
			
						for (int i = 0; i < count; i++)
							m_queue.Enqueue(children[i]);
					}
				}

			}while(m_filter != null && m_filter.Filter(node) == false);
		
			m_Current = node;

			return true;
		}
		bool DepthFirstPreOrderMoveNext()
		{
			INNode node;

			do
			{
				if (m_Stack.Count == 0)
					return false;

				node = m_Stack.Pop() as INNode;

				INNodeContainer container_node = node as INNodeContainer;
			
				if (container_node != null)
				{
					bool enqueue_children = true;

					if (m_leaves_depth != -1)
					{
						int node_current_depth = NNodeTree.DepthFromAncestor(m_Container, node);
						
						if (node_current_depth >= m_leaves_depth)
							enqueue_children = false;
					}
					
					if (enqueue_children)
					{
						NNodeList children = container_node.Children(null);
						int count = children.Count;
					
						// Children are pushed last to first so the first child is popped first.
						for (int i = count - 1; i >= 0; i--)
							m_Stack.Push(children[i]);
					}
				}

            }while(m_filter != null && m_filter.Filter(node) == false);

			m_Current = node;

			return true;
		}
		bool DepthFirstPostOrderMoveNext()
		{
			INNode node;

			do
			{
				if (m_Stack.Count == 0)
					return false;

				// Peek leaves the node on the stack while descending, so the node is popped only
				// after its unvisited children above it are done.
				INNode cur_node = m_Stack.Peek() as INNode;
                
				while (true)
				{
					INNodeContainer container_node = cur_node as INNodeContainer;
					if (container_node == null)
						break;
					
					// check the current depth
					if (m_leaves_depth != -1)
					{
						int node_current_depth = NNodeTree.DepthFromAncestor(m_Container, cur_node);
						
						if (node_current_depth >= m_leaves_depth)
							break;
					}

					NNodeList children = container_node.Children(null);
					int children_count = children.Count;
					
					bool push_child_node = false;

					// The first unvisited child is pushed and becomes the current node. The
					// descent repeats until it reaches a leaf, the depth limit, or a node whose
					// children are all visited.
					for (int i = 0; i < children_count; i++)
					{
						node = children[i];

						// ... and the children must not be visited ...
						if (m_PostOrderVisited.ContainsKey(node) == false)
						{
							// ... if so, push the child ...
							m_Stack.Push(node);
							push_child_node = true;

							// ... store this child as the current node ...
							cur_node = node;
							break;
						}
					}
					if (push_child_node == false)
						break;

				}

				// The top of the stack is now a node with no unvisited children, so it is emitted
				// next in post-order.
				node = m_Stack.Pop() as INNode;

				// Marking the node visited makes its parent skip it the next time the parent is
				// peeked.
				m_PostOrderVisited.Add(node, null);

			}
			while(m_filter != null && m_filter.Filter(node) == false);
			
			m_Current = node;

			return true;
		}
		#endregion
	}
}
