using System.Collections;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Use this class to get an enumerator that will allow you to traverse a node tree
	/// (i.e. a set of recursively nested nodes) iteratively (i.e. without recursion).
	/// </summary>
	public class NNodeTreeAttributeEnumerator : IEnumerator
	{
		#region Constructor

		/// <summary>
		/// Constructor
		/// </summary>
		public NNodeTreeAttributeEnumerator(INNodeContainer container, TreeTraversalOrder order)
		{
			Initialize(container, null, -1, order, null, -1);
		}

		/// <summary>
		/// Constructor
		/// </summary>
		public NNodeTreeAttributeEnumerator(INNodeContainer container, INFilter nodeFilter, int nodeDepth, TreeTraversalOrder order)
		{
			Initialize(container, nodeFilter, nodeDepth, order, null, -1);
		}

		/// <summary>
		/// Constructor
		/// </summary>
		public NNodeTreeAttributeEnumerator(INNodeContainer container, 
											INFilter nodeFilter, int nodeDepth, TreeTraversalOrder order,
											INFilter attributeFilter, int attributeDepth)
		{
			Initialize(container, nodeFilter, nodeDepth, order, attributeFilter, attributeDepth);
		}

		#endregion

		#region IEnumerator Members

		/// <summary>
		/// Gets the current item
		/// </summary>
		public object Current
		{
			get
			{
				// Before the first successful MoveNext, and again after Reset, the child
				// enumerator is null, so reading Current then throws a null reference.
				return m_ChildEnumerator.Current;
			}
		}

		/// <summary>
		/// Resets the enumerator
		/// </summary>
		public void Reset()
		{
			m_MainEnumerator.Reset();
			m_ChildEnumerator		= null;
			m_CurrentChildEnumerator= -1;
			m_ChildEnumerators		= null;
		}

		/// <summary>
		/// Moves to the next item in the collection.
		/// </summary>
		/// <returns>If the move was successful, and there are more items, returns true.</returns>
		public bool MoveNext()
		{
			//are there any more child enumerators left
			if(m_ChildEnumerator != null && m_ChildEnumerator.MoveNext())
				return true;

			// Once the current child enumerator is used up, the next child enumerator of the same
			// node is tried before the walk moves on to another node.
			if(ProcessNextAttribute())
				return true;

			return ProcessNextNode();
		}

		#endregion

		#region Implementation

		private void Initialize(INNodeContainer container, 
								INFilter nodeFilter, int nodeDepth, TreeTraversalOrder order,
								INFilter attributeFilter, int attributeDepth)
		{
			m_MainEnumerator	= new NNodeTreeEnumerator(container, nodeFilter, nodeDepth, order);
			m_AttributeFilter	= attributeFilter;
			m_AttributeDepth	= attributeDepth;
			// Reset also clears the child enumerator state, so a freshly built enumerator starts
			// before the first node's attributes.
			Reset();
		}

		/// <summary>
		/// Advances through the child enumerators of the current node and returns true at the first
		/// one that yields an item. When none is left, the array is cleared, so the next call falls
		/// through to the next node.
		/// </summary>
		private bool ProcessNextAttribute()
		{
			//are we processing attributes at all
			if(m_ChildEnumerators == null)
				return false;

			//move to the next enumerator
			for(int count = m_ChildEnumerators.Length; ++m_CurrentChildEnumerator < count; )
			{
				// The index is pre-incremented in the loop header, so it starts from -1 and points
				// at the enumerator being tried.
				IEnumerator enumerator = m_ChildEnumerators[m_CurrentChildEnumerator];

				if(enumerator.MoveNext())
				{
					//we have valid child enumerator
					m_ChildEnumerator = enumerator;
					return true;
				}
			}

			//reset
			m_ChildEnumerators		= null;
			m_CurrentChildEnumerator= -1;

			//we don't have any valid children
			return false;
		}

		/// <summary>
		/// Moves the node walk forward until a node that holds attributes yields at least one of
		/// them. Nodes that are neither kind of container, or whose enumerators are empty, are
		/// skipped.
		/// </summary>
		private bool ProcessNextNode()
		{
			//do we have any children
			while(m_MainEnumerator.MoveNext())
			{
				//create child enumerators
				INAttributeContainer aContainer	= m_MainEnumerator.Current as INAttributeContainer;
				INIndexedAttributeContainer iaContainer= m_MainEnumerator.Current as INIndexedAttributeContainer;

				if(aContainer != null || iaContainer != null)
				{
					//initialize the index
					m_CurrentChildEnumerator = -1;

					// A node can implement both container interfaces. Its plain attributes are
					// then listed before its indexed ones.
					if(aContainer != null && iaContainer != null)
						m_ChildEnumerators = new IEnumerator[]{new NAttributeContainerEnumerator(aContainer, m_AttributeFilter, m_AttributeDepth),
															   new NIndexedAttributeContainerEnumerator(iaContainer, m_AttributeFilter, m_AttributeDepth)};
					else if(aContainer != null)
						m_ChildEnumerators = new IEnumerator[]{new NAttributeContainerEnumerator(aContainer, m_AttributeFilter, m_AttributeDepth)};
					else
					{
						m_ChildEnumerators = new IEnumerator[]{new NIndexedAttributeContainerEnumerator(iaContainer, m_AttributeFilter, m_AttributeDepth)};
					}

					if(ProcessNextAttribute())
						return true;
				}
			}

			//we don't have any valid children
			return false;
		}

		private NNodeTreeEnumerator	m_MainEnumerator;
		private IEnumerator			m_ChildEnumerator;
		private INFilter			m_AttributeFilter;
		private int					m_AttributeDepth;

		private IEnumerator[]		m_ChildEnumerators;
		private int					m_CurrentChildEnumerator;

		#endregion
	}	
}
