using System;
using System.ComponentModel;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// This class represents a wrapper for some utility functions.
	/// </summary>
    public sealed class NAttributeTree
	{

		#region Construction

		/// <summary>
		/// This is effectively a singleton static class and construction is not needed. 
		/// This constructor will never be called because the class is always used static.
		/// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
		public NAttributeTree()
		{
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Gets the root attribute container of the attribute container tree of the specified attribute.
		/// </summary>
		/// <param name="attribute">Attribute for which to get the root attribute container.</param>
		/// <returns>the root attribute container of the attribute container tree of the specified attribute or
		/// null if the specified attribute is not owned</returns>
		static public INAttributeContainer RootContainer(INAttribute attribute)
		{
			// A null attribute throws. An attribute with no owner gives null.
			if(attribute == null)
				throw new ArgumentNullException("attribute");

			//if the attribute is not owned, return null
			INAttributeContainer attributeContainer = attribute.AttributeContainer;
			// An unowned attribute has no root, as opposed to being its own root.
			if(attributeContainer == null)
				return null;

			//check if the attribute container is an attribute
			INAttribute attribute2 = attributeContainer as INAttribute;

			//if the container of this attribute is not an attribute, then we have found the root container
			if(attribute2 == null)
				return attributeContainer;

			//check the attribute container container
			INAttributeContainer container = RootContainer(attribute2);
					
			//if we have a container, this is the root one		
			if(container != null)
				return container;

			//if we have a null container, then we have found the root container
			return attributeContainer;
		}

		/// <summary>
		/// Checks if an attribute name is a descendant.
		/// </summary>
		/// <param name="fullAttributeName">Attribute name to check - includes the path of the attribute in the attribute tree.</param>
		/// <returns>true if the attribute name is a descendant or false if it is a simple attribute.</returns>
		static public bool IsDescendantAttribute(string fullAttributeName)
		{
			//check parameters
			if(fullAttributeName == null)
				throw new ArgumentNullException("fullAttributeName");
			if(fullAttributeName.Length == 0)
				throw new ArgumentException("The full attribute name cannot be with zero length", "fullAttributeName");

			// Any dot counts, including a leading or trailing one. For example, "Fill.Color" is a
			// descendant and "Fill" is not.
			return (fullAttributeName.IndexOf(".") == -1) ? false : true;
		}
        
		/// <summary>
		/// Accumulates child attributes of a container that satisfy a given filter.
		/// </summary>
		/// <param name="container">Container to accumulate attributes from.</param>
		/// <param name="filter">A filter that has to be satisfied for an attribute to be accumulated.</param>
		/// <param name="list">A valid restore point at which to append accumulated attributes.</param>
		static public void AccumulateChildAttributes(INAttributeContainer container, INFilter filter, NAttributeList list)
		{		
			//if we have no filter, copy everything
			if(filter == null)
			{
				// A null container or list throws, either here or in the loop below.
				list.AddRange(container.Attributes);
				return;
			}

			//process all attributes
			foreach(INAttribute attribute in container.Attributes)
			{
				//check if it is acceptable
				if(filter.Filter(attribute))
				{
					list.Add(attribute);
				}
			}
		}
        
		/// <summary>
		/// Accumulates attributes of a certain depth that satisfy a given filter.
		/// </summary>
		/// <param name="container">Container to accumulate attributes from.</param>
		/// <param name="filter">A filter that has to be satisfied for an attribute to be accumulated.</param>
		/// <param name="depth">Depth to accumulate attributes from or -1 for infinite depth.</param>
		/// <param name="list">A valid restore point at which to append accumulated attributes.</param>
		static public void AccumulateDescendantAttributes(INAttributeContainer container, INFilter filter, int depth, NAttributeList list)
		{
			//accumulate attribute directly
			if(depth == 0)
			{
				// Depth 0 means only the direct children. Depth 1 adds the grandchildren. -1 never
				// reaches 0, so the whole subtree is walked.
				NAttributeTree.AccumulateChildAttributes(container, filter, list);
				return;
			}

			//decrement depth
			if(depth != -1)
				depth--;

			//otherwise do a deep search
			//process all attributes
			foreach(INAttribute attribute in container.Attributes)
			{
				//check if it is acceptable
				if(filter == null || filter.Filter(attribute))
				{
					// Each attribute is added before its own descendants, so the list is in
					// pre-order.
					list.Add(attribute);
				}

				//now check if it is a container as well
				INAttributeContainer aContainer = attribute as INAttributeContainer;
				if(aContainer != null)
					NAttributeTree.AccumulateDescendantAttributes(aContainer, filter, depth, list);
			}
		}

		#endregion
	}
}
