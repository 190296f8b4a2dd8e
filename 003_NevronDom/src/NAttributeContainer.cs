/*
 * Resolves dotted attribute paths such as "a.b.c" and splits them into segments.
 * FindAttributeByName matches only the first segment in a flat list, then passes the rest of the
 * path to that attribute's own GetAttributeByName, so each nesting level resolves one segment and
 * hands on the remainder. SetAttributeByName looks up the full path on a container. When that
 * finds something, it writes the new value by reflection into the container that holds the found
 * attribute, under the path's last segment. The two name helpers either keep only the first
 * segment or drop the last one.
 */
using System;
using Nevron.Utility;

namespace Nevron.Dom
{
	public sealed class NAttributeContainer
	{
		// SetAttributeByName(attribute_name, attribute_value)
		public static void SetAttributeByName(INAttributeContainer attributeContainer, string attributeName, INAttribute attributeValue)
		{
			string attribute_name_without_last = GetAttributeNameWithoutLast(attributeName);
			
			// The container resolves the whole dotted path itself; if nothing is found, the call
			// does nothing.
			INAttribute attribute = attributeContainer.GetAttributeByName(attributeName);

			if (attribute != null)
			{
				INAttributeContainer containing_container = attribute.AttributeContainer;
				// The containing container holds the attribute under the last segment of the name.
				NReflector.ReplacePropertyValue(containing_container, attributeName.Substring(attributeName.LastIndexOf('.') + 1), attributeValue);
			}
		}
		public static INAttribute FindAttributeByName(string attributeName, NAttributeList attributes)
		{
			// An empty name or an empty or null list gives null instead of throwing.
			if (attributeName == null || attributeName == "")
				return null;

			if (attributes == null || attributes.Count == 0)
				return null;

			// the standard attribute resolution
			INAttribute attribute = null;
			// With no dot, the name is a plain name matched against this list. With a dot, only
			// the part before the first dot is matched here.
			int dot_index = attributeName.IndexOf(".");
			
			// find an attribute with the a attribute_name
			if (dot_index == -1)
			{
				for (int i = 0; i < attributes.Count; i++)
				{
					attribute = attributes[i];
					if (attribute != null && attribute.AttributeName == attributeName)
						return attribute;
                }
				return null;
			}

			// try to find a nested attribute
			string first_attribute_name = attributeName.Substring(0, dot_index);

			// find an element with a matching attribute name
			int count = attributes.Count;
			INAttribute first_attribute = null;
			
			for (int i = 0; i < count; i++)
			{
				attribute = attributes[i];
				// Only the first attribute with that name is used; later duplicates are never
				// considered.
				if (attribute != null && attribute.AttributeName == first_attribute_name)
				{
					first_attribute = attribute;
					break;
				}
			}
			
			// The matched attribute must itself be a container to resolve the rest of the path;
			// otherwise the lookup fails with null.
			INAttributeContainer container = first_attribute as INAttributeContainer;

			if (container == null)
				return null;
			
			return container.GetAttributeByName(attributeName.Substring(dot_index + 1));
		}
		// GetAttributeNameWithoutLast(attributeName)
		public static string GetAttributeNameWithoutLast(string attributeName)
		{
			if (attributeName == null)
				throw new ArgumentNullException("attributeName");
			if (attributeName.Length == 0)
				throw new ArgumentException("The attribute name cannot be with zero length", "attributeName");

			// Example: "a.b.c" becomes "a.b", and "a" is returned unchanged.
			int period_index = attributeName.LastIndexOf(".");
		
			if (period_index != -1)
				attributeName = attributeName.Substring(0, period_index);

			return attributeName;
		}
		// GetFirstAttributeName(attributeName)
		public static string GetFirstAttributeName(string attributeName)
		{
			if (attributeName == null)
				throw new ArgumentNullException("attributeName");
			if (attributeName.Length == 0)
				throw new ArgumentException("The attribute name cannot be with zero length", "attributeName");

			// Example: "a.b.c" becomes "a", and "a" is returned unchanged.
			int period_index = attributeName.IndexOf(".");
		
			if (period_index != -1)
				attributeName = attributeName.Substring(0, period_index);

			return attributeName;
		}

		#region Constructors and Destructors

		// AttributeContainer()
		public NAttributeContainer()
		{
		}
		
		#endregion
	}
}
