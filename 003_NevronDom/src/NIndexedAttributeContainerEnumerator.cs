using System;
using System.Collections;

namespace Nevron.Dom
{
	/// <summary>
	/// Class that enumerates the indexed attributes of an indexed attribute container
	/// </summary>
	public class NIndexedAttributeContainerEnumerator : IEnumerator
	{
		#region Constructor
		
		public NIndexedAttributeContainerEnumerator(INIndexedAttributeContainer container, Nevron.Utility.INFilter attributeFilter, int attributeDepth)
		{
			m_Container = container;
			m_AttributeFilter = attributeFilter;
			m_AttributeDepth = attributeDepth;
			
			Reset();
		}
		
		#endregion
		
		#region IEnumerator Implementation
		
		public object Current
		{
			get
			{
				return m_Attribute;
			}
		}
		
		public void Reset()
		{
			m_ContainerAttibuteIndex = -1;
			m_AttributeIndex = -1;
			
			// Index -1 is read first, before the numbered lists from 0 to count-1.
			m_Attributes = m_Container.GetAttributesAt(m_ContainerAttibuteIndex);
			
			m_Enumerator = null;
		}
		
		/// <summary>
		/// A pending nested enumerator or the current list is drained first, then the following
		/// lists are tried until one yields.
		/// </summary>
		public bool MoveNext()
		{
			//if we are not at the end of the attribute list, 
			//then if there are attributes left, we are done
			if (m_Attributes != null)
			{
				if (MoveNext_l1())
					return true;
			}
			
			//get the next attribute list, reset idnex and try to get attributes from it
			while((++m_ContainerAttibuteIndex) < m_Container.GetAttributesCount())
			{
				m_AttributeIndex = -1;
				
				m_Attributes = m_Container.GetAttributesAt(m_ContainerAttibuteIndex);
				
				if (MoveNext_l1())
					return true;
			}
			
			return false;
		}
		
		private bool MoveNext_l1()
		{
			//if we got an enumerator, get the next attribute from it
			if (m_Enumerator != null)
			{
				if (m_Enumerator.MoveNext())
				{
					m_Attribute = m_Enumerator.Current;
					return true;
				}
				
				m_Enumerator = null;
			}
			
			// Null list entries would reach the filter, and a filter that rejects a container
			// attribute also skips all of its contents.
			int count = m_Attributes.Count;
			
			//if there are more attributes, filter each one and if it passes the filter
			//do further tests
			while((++m_AttributeIndex) < count)
			{
				Nevron.Dom.INAttribute attribute = m_Attributes[m_AttributeIndex];
				
				//if it passes the custom filter, AND depends on the attribute type
				if (m_AttributeFilter == null || m_AttributeFilter.Filter(attribute))
				{
					INAttributeContainer attributeContainer = attribute as Nevron.Dom.INAttributeContainer;
					
					//if the attribute is not a container, return it
					if (attributeContainer == null)
					{
						m_Attribute = attribute;
						return true;
					}
					
					// A container attribute is never returned itself; only what its own enumerator
					// yields is returned.
					m_Enumerator = new NAttributeContainerEnumerator(attributeContainer, m_AttributeFilter,
						m_AttributeDepth);
					
					//if the new enumerator has attribute to give us, return them
					if (m_Enumerator.MoveNext())
					{
						m_Attribute = m_Enumerator.Current;
						return true;
					}

					//otherwise try with the next attribute, but first reset the current enumerator
					m_Enumerator = null;
				}
			}

			return false;
		}
		
		#endregion
		
		#region Fields

		private Object 	m_Attribute;
		
		private INIndexedAttributeContainer m_Container;
		private int								m_ContainerAttibuteIndex;
		
		private NAttributeContainerEnumerator 	m_Enumerator;
		private int								m_AttributeIndex;
		private NAttributeList 					m_Attributes;
		
		private int								m_AttributeDepth;
		private Nevron.Utility.INFilter 		m_AttributeFilter;
		
		#endregion
	}
}
