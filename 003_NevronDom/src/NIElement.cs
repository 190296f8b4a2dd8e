using System;
using System.Collections;
using System.Xml;
using Nevron.Utility;

namespace Nevron.Dom
{
	#region INElement

	/// <summary>
	/// INElement is the base interface implemented by NElement.
	/// NElement defines the base elements of a nevron document.
	/// </summary>
	public interface INElement : INNode, INIdentifiable, INUniquelyIdentifiable, INAttributeContainer, INAttributeObserver, ICloneable
	{
		/// <summary>
		/// Gets/sets the Tag property
		/// </summary>
		object Tag
		{
			// Tag is free for callers to use.
			get;
			// The interfaces in this file only declare the element contract, and implementations
			// decide how ids and unique ids are assigned.
			set;
		}
		/// <summary>
		/// Recursively creates a clone of this element, where UniuqeId properties
		/// are updated for all descendant elements.
		/// </summary>
		/// <param name="mapUIds">A hashtable, where the UniqueId of every old element is mapped to the
		/// new cloned element.
		/// </param>
		/// <returns>A clone of this element, with all descendants cloned and new UniqueId
		/// properties assigned to all elements.
		/// </returns>
		INElement CloneWithNewUniqueId(Hashtable mapUIds);
		/// <summary>
		/// Replaces a UniqueId property with a new one if the equivalent entry
		/// is found in a given hashtable. Also this methods recursively performs the same action
		/// on all descendant elements, where the hashtable is used to map old UniqueId-s to the
		/// new ones.
		/// </summary>
		/// <param name="mapUIds">The hashtable to use for remapping unique ids.</param>
		/// <param name="makeNotFoundEmpty">
		/// If true, all original foreign id-s that are not found in the hashtable are
		/// replaced with Guid.Empty.
		/// </param>
		void ReplaceForeignUniqueIds(Hashtable mapUIds, bool makeNotFoundEmpty);
	}

	#endregion

	#region INElementContainer

	/// <summary>
	/// INElementContainer is the interface implemented by elements that contain child elements.
	/// </summary>
	public interface INElementContainer : INElement, INNodeContainer
	{
		/// <summary>
		/// Gets a child element with a given id.
		/// </summary>
		/// <param name="id">The id of the child to get.</param>
		/// <returns>An instance of INElement or null.</returns>
		INElement GetChildFromId(int id);
		/// <summary>
		/// Gets a child element with a given unique id.
		/// </summary>
		/// <param name="uid">The unique id of the child to get.</param>
		/// <returns>An instance of INElement or null.</returns>
		INElement GetChildFromUniqueId(Guid uid);
		/// <summary>
		/// Gets a descendant element with a given id.
		/// </summary>
		/// <param name="id">The id of the descendant to get.</param>
		/// <param name="depth">The search depth.</param>
		/// <returns>An instance of INElement or null.</returns>
		INElement GetDescendantFromId(int id, int depth);
		/// <summary>
		/// Gets a descendant element with a given unique id.
		/// </summary>
		/// <param name="uid">The unique id of the descendant to get.</param>
		/// <param name="depth">The search depth.</param>
		/// <returns>An instance of INElement or null.</returns>
		INElement GetDescendantFromUniqueId(Guid uid, int depth);
	}

	#endregion

	#region INAtomicElement

	/// <summary>
	/// INAtomicElement is the interface implemented by elements composed of atoms.
	/// </summary>
	public interface INAtomicElement : INElement
	{
		/// <summary>
		/// Gets the number of atoms.
		/// </summary>
		int AtomsCount
		{
			// The count gives the valid range of indexes for GetAtomAt, from 0 to AtomsCount minus
			// 1.
			get;
		}
		/// <summary>
		/// Gets the atom at a given index.
		/// </summary>
		/// <param name="index">The zero based index of the atom.</param>
		/// <returns>An instance of INAtom.</returns>
		INAtom GetAtomAt(int index);
	}

	#endregion

	#region INIdentifiable

	/// <summary>
	/// INIdentifiable is the interface implemented by objects that are identifiable with unique id.
	/// </summary>
	public interface INIdentifiable
	{
		/// <summary>
		/// Gets/Sets the id of the object. May be Zero if the object is not registered.
		/// </summary>
		int Id{get;set;}
	}

	#endregion

	#region INNamed

	/// <summary>
	/// INNamed is the interface implemented by objects that have name properties.
	/// </summary>
	public interface INNamed
	{
		/// <summary>
		/// Gets/Sets the object name
		/// </summary>
		string Name
		{
			get;
			set;
		}
	}

	#endregion

	#region INUniquelyIdentifiable

	/// <summary>
	/// INUniquelyIdentifiable is the interface implemented by objects that have
	/// UniqueId properties (Guids).
	/// </summary>
	public interface INUniquelyIdentifiable
	{		
		/// <summary>
		/// Gets/Sets the unique id associated with the element
		/// </summary>
		Guid UniqueId
		{
			get;
			set;
		}
	}

	#endregion
}
