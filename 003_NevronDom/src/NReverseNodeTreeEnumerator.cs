/*
 * Enumerates a node tree starting from, and including, the given container, with each node's
 * children taken last to first. It supports breadth-first, depth-first pre-order and depth-first
 * post-order. Reset seeds a queue or stack with the container for the chosen order, and post-order
 * also gets a visited table. Every MoveNext variant expands children no matter what the filter
 * says, so the filter only hides nodes from the output. A depth other than -1 stops expansion
 * below nodes whose DepthFromAncestor reaches that limit.
 */
using System;
using System.Collections;

using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Class that enumerates the nodes of a node container in tree reverse order
	/// </summary>
	public class NReverseNodeTreeEnumerator : IEnumerator
	{
		#region Constructor
		
		public NReverseNodeTreeEnumerator(INNodeContainer container, TreeTraversalOrder order)
		{
			Initialize(container, null, -1, order);
		}

		public NReverseNodeTreeEnumerator(INNodeContainer container, Nevron.Utility.INFilter filter, int depth, TreeTraversalOrder order)
		{
			Initialize(container, filter, depth, order);
		}
		#endregion
		
		#region IEnumerator Implementation
		
		/// <summary>
		/// Once a node has been yielded, returns the last yielded node. Before that, it throws
		/// "Enum Ended" if the queue or stack is empty, otherwise "Enum Not Started".
		/// </summary>
		public object Current
		{
			get
			{
				if (m_Current != null)
					return m_Current;

				switch(m_Order)
				{
					case TreeTraversalOrder.BreadthFirst:
						if (m_Queue.Count == 0)
							throw new InvalidOperationException("Enum Ended");
						break;

					case TreeTraversalOrder.DepthFirstPostOrder:
					case TreeTraversalOrder.DepthFirstPreOrder:
						if (m_Stack.Count == 0)
							throw new InvalidOperationException("Enum Ended");
						break;
				}

				throw new InvalidOperationException("Enum Not Started");;
			}
		}
		
		/// <summary>
		/// An order value not handled here makes MoveNext return false at once.
		/// </summary>
		public bool MoveNext()
		{
			switch(m_Order)
			{
				case TreeTraversalOrder.BreadthFirst:
				return MoveNextBF();

				case TreeTraversalOrder.DepthFirstPostOrder:
				return MoveNextDFPostOrder();

				case TreeTraversalOrder.DepthFirstPreOrder:
				return MoveNextDFPreOrder();
			}

			return false;
		}
		
		/// <summary>
		/// The root container is the first item queued or pushed, so it is yielded too unless the
		/// filter rejects it.
		/// </summary>
		public void Reset()
		{
			switch(m_Order)
			{
				case TreeTraversalOrder.BreadthFirst:
					m_Queue = new Queue();
					m_Queue.Enqueue(m_Container);
					break;
				case TreeTraversalOrder.DepthFirstPreOrder:
					m_Stack = new Stack();
					m_Stack.Push(m_Container);
					break;
				case TreeTraversalOrder.DepthFirstPostOrder:
					m_Stack = new Stack();
					m_Stack.Push(m_Container);

					m_Visited = new Hashtable();
					break;
			}
			
			m_Current = null;
		}
		#endregion
		#region Implementation
		
		private void Initialize(INNodeContainer container, Nevron.Utility.INFilter filter, int depth, TreeTraversalOrder order)
		{
			if (container == null)
				throw new ArgumentNullException("container");

			m_Container = container;

			m_Filter = filter;

			m_Depth = depth;

			m_Order = order;

			Reset();
		}
		
		/// <summary>
		/// Children are enqueued from last to first, so each level comes out right to left; for
		/// example, root R with children A and B gives R, B, A.
		/// </summary>
		private bool MoveNextBF()
		{
			INNode parent;
			do 
			{
				if (m_Queue.Count == 0)
					return false;

				parent = m_Queue.Dequeue() as INNode;

				INNodeContainer container = parent as INNodeContainer;

				if (container != null)
				{
					bool bEnqueueChildren = true;

					// -1 means no depth limit. Otherwise a node at or beyond m_Depth is still
					// yielded, but its children are not queued.
					if (m_Depth != -1)
					{
						int depth = NNodeTree.DepthFromAncestor(m_Container, parent);
						if (depth >= m_Depth)
							bEnqueueChildren = false;
					}

					if (bEnqueueChildren)
					{
                        NNodeList children = container.Children(null);
                        
                        for(int i = children.Count-1; i >=0 ; i--)
                            m_Queue.Enqueue(children[i]);
					}
				}
			}
			while (m_Filter != null && m_Filter.Filter(parent) == false);
			
			m_Current = parent;
			
			return true;
		}
		
		/// <summary>
		/// Children are pushed first to last, so the last child is popped and yielded first; for
		/// example, R with children A and B gives R, B, A.
		/// </summary>
		private bool MoveNextDFPreOrder()
		{
			INNode child;
			do 
			{
				if (m_Stack.Count == 0)
					return false;

				child = m_Stack.Pop() as INNode;

				INNodeContainer container = child as INNodeContainer;

				if (container != null)
				{
					bool enumChildren = true;

					if (m_Depth != -1)
					{
						int depth = NNodeTree.DepthFromAncestor( m_Container, child);
						if (depth >= m_Depth)
							enumChildren = false;
					}

					if (enumChildren)
					{
                        NNodeList children = container.Children(null);
                        int count = children.Count;

						for (int i = 0; i < count; i++)
							m_Stack.Push(children[i]);
					}
				}
			}
			while (m_Filter != null && m_Filter.Filter(child) == false);
			
			m_Current = child;
			
			return true;
		}
		
		
		/// <summary>
		/// Descends from the top of the stack, each time pushing the last child not yet visited,
		/// until it reaches a leaf, the depth limit, or a node whose children are all visited. It
		/// then pops that node and marks it visited. For R with children A and B: push B and yield
		/// B; next, B is visited, so push A and yield A; then R has no unvisited children and R is
		/// yielded. The order is B, A, R.
		/// </summary>
		private bool MoveNextDFPostOrder()
		{
			INNode child;
			INNodeContainer current;

			do 
			{
				if (m_Stack.Count == 0)
					return false;

				INNode peek = m_Stack.Peek() as INNode;

				do
				{
					current = peek as INNodeContainer;

					if (current == null)
						break;

					if (m_Depth != -1)
					{
						int depth = NNodeTree.DepthFromAncestor( m_Container, peek);
						if (depth >= m_Depth)
							break;
					}

					//push all children, which have not been visited

					NNodeList children = current.Children(null);

					int count = children.Count;

					bool stackChange = false;

					for (int i = count-1; i >=0 ; i--)
					{
						child = children[i];

						//if the cur child has not been visited add it
						if (m_Visited.ContainsKey(child) == false)
						{
							m_Stack.Push(child);
							stackChange = true;
							peek = child;
							break;
						}
					}

					//if we did not add any child continue with the main loop
					if (stackChange == false)
						break;
				}
				while(true);
				
				child = m_Stack.Pop() as INNode;
                // The visited table is what stops a finished subtree from being pushed again when
                // its parent is examined on a later step.
                m_Visited.Add(child, null);
			}
			while (m_Filter != null && m_Filter.Filter(child) == false);
			
			m_Current = child;
			
			return true;
		}
		#endregion
		#region Data
		
		internal Nevron.Utility.INFilter m_Filter;
		
		/// <summary>
		/// -1 means unlimited depth.
		/// </summary>
		internal int m_Depth;

		internal TreeTraversalOrder m_Order;
		
		internal INNodeContainer m_Container;
		
		internal INNode m_Current;
		
		internal Stack m_Stack;

		/// <summary>
		/// Used only by post-order traversal.
		/// </summary>
		internal Hashtable m_Visited;
		
		/// <summary>
		/// Used only by breadth-first traversal; the depth-first orders use m_Stack.
		/// </summary>
		internal Queue m_Queue;

		#endregion
	}
}
