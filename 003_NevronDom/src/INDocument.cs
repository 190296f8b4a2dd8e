using System;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// INDocument is the interface implemented by a root node of type NElementContainer, which allows
	/// efficient element accessing.
	/// </summary>
	public interface INDocument : INElementContainer, INServiceProvider, INReferenceProvider
	{	
		/// <summary>
		/// Gets an element with a given id.
		/// </summary>
		/// <param name="id">The id of the element to get.</param>
		/// <returns>An instance of INElement or null.</returns>
		INElement GetElementFromId(int id);
		/// <summary>
		/// Gets an element with a given unique id.
		/// </summary>
		/// <param name="uid">A unique id of the element to get.</param>
		/// <returns>An instance of INElement or null.</returns>
		INElement GetElementFromUniqueId(Guid uid);
		/// <summary>
		/// Registers an element for fast access.
		/// If the element does not have an id, an id is assigned to it.
		/// </summary>
		/// <param name="element">The element to register.</param>
		void RegisterElement(INElement element);
		/// <summary>
		/// Unregisters a previously registered element.
		/// </summary>
		/// <param name="element">The elemnt to unregister.</param>
		void UnregisterElement(INElement element);
	}
}
