namespace Nevron.Dom
{
	/// <summary>
	/// Interface implemented by INAtomicElement-s to support indexed attributes.
	/// </summary>
	public interface INIndexedAttributeContainer
	{		
		/// <summary>
		/// Gets an attribute by its name. If more than one attributes with this name exist, 
		/// the one at specified index is returned.
		/// </summary>
		/// <param name="attributeName">The attribute name to look for.</param>
		/// <param name="index">The index of the attribute to return.</param>
		/// <returns>An instance of INAttribute or null.</returns>
		INAttribute GetAttributeByNameAt(string attributeName, int index);
		/// <summary>
		/// Gets all attribues at given index.
		/// </summary>
		/// <param name="index">The index of the attributes to get.</param>
		/// <returns>A NAttributeList containing all attributes of the specified index.</returns>
		NAttributeList GetAttributesAt(int index);
		/// <summary>
		/// Gets the total number of the indexed attributes.
		/// </summary>
		/// <returns>The total number of the attributes.</returns>
		int GetAttributesCount();
	}
}
