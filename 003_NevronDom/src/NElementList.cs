namespace Nevron.Dom
{
	using System;
	using System.Collections;
	using Nevron.Utility;
	
	#region NElementList
	/// <summary>
	/// An NList descendant that operates only on INElement objects (there is no
	/// static type checking in the base NList class).
	/// </summary>
	public class NElementList : NList
	{
		#region Constructors

		public NElementList()
			: base()
		{
			
		}

		public NElementList(ArrayList array)
			: base()
		{
			// An ArrayList is an ICollection, so this goes through the run time element check.
			this.AddRange(array);
		}

		public NElementList(ICollection collection)
			: base()
		{
			this.AddRange(collection);
		}

		#endregion

		/// <summary>
		/// Adds an object to the end of the NList.
		/// </summary>
		/// <param name="value">The Object to be added to the end of the NList. The value can be null.</param>
		/// <returns>The NList index at which the value has been added.</returns>
		public int Add(INElement value)
		{ 
			return m_Data.Add(value);
		}

		#region AddRange
		/// <summary>
		/// Adds the elements of an array to the end of the NList.
		/// </summary>
		/// <param name="value">The Object array whose elements should be added to the end of the NList.</param>
		public void AddRange(INElement[] value)
		{
			if(value == null)
				throw new ArgumentNullException("value");

			m_Data.AddRange(value);			
		}

		/// <summary>
		/// Adds the elements an NList to the end of this NList.
		/// </summary>
		/// <param name="value">The Object Nlist whose should be added to the end of the NList.</param>
		public void AddRange(NElementList value)
		{
			if(value == null)
				throw new ArgumentNullException("value");

			m_Data.AddRange(value.m_Data);
		}

		/// <summary>
		/// Adds the elements of an ICollection to the end of the ArrayList.
		/// </summary>
		/// <param name="value">The ICollection whose elements should be added to the end of the NList.</param>
		public void AddRange(ICollection value)
		{
			if(value == null)
				throw new ArgumentNullException("value");

			// Every element is checked before any is added, so a bad collection throws and leaves
			// the list unchanged rather than partly filled.
			IEnumerator valueEnumerator = value.GetEnumerator();
			while(valueEnumerator.MoveNext())
				if(!(valueEnumerator.Current is INElement))
					throw new Exception("All elements of the specified collection must implement the INElement interface");

			m_Data.AddRange(value);
		}
		#endregion

		/// <summary>
		/// Determines whether a given value is in the NList.
		/// </summary>
		/// <param name="value">The Object to locate in the NList. The value can be null.</param>
		/// <returns>true if value is found in the NList; otherwise, false.</returns>
		public bool Contains(INElement value)
		{  
			return m_Data.Contains(value);
		}

		#region CopyTo
		/// <summary>
		/// Copies an NList or a portion of it to a one-dimensional array.
		/// </summary>
		/// <param name="array">The one-dimensional array that is the destination of the elements copied from NList. The array must have zero-based indexing.</param>
		/// <param name="index">The zero-based index in array at which copying begins.</param>
		public void CopyTo(INElement[] array, int index)
		{
			m_Data.CopyTo(array, index);
		}
		#endregion
   
		/// <summary>
		/// Returns the zero-based index of the first occurrence of a value in the NList or in a portion of it.
		/// </summary>
		/// <param name="value">The Object whose should indexOf return.</param>
		/// <returns>
		///	The zero-based index of the first occurrence of value in the NList or in a portion of it,
		///	if found; otherwise, -1.
		/// </returns>
		public int IndexOf(INElement value)
		{ 
			return m_Data.IndexOf(value);
		}

		/// <summary>
		/// Inserts an element into the NList at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index at which value should be inserted.</param>
		/// <param name="value">The Object to insert. The value can be null.</param>
		public void Insert(int index, INElement value)
		{ 
			m_Data.Insert(index, value);
		}

		/// <summary>
		/// Removes the first occurrence of a specific object from the NList.
		/// </summary>
		/// <param name="value">The Object to remove from the NList. The value can be null.</param>
		public void Remove(INElement value)
		{ 
			m_Data.Remove(value);
		}

		/// <summary>
		/// Filter the NElementList according to a filter
		/// </summary>
		/// <returns>The filtered NElementList, or a copy of the whole list if no filter is specified.</returns>
		public NElementList Filter(INFilter filter)
		{
			// A null filter yields a copy of the whole list, never this same instance.
			if(filter == null)
				return new NElementList(this);

			NElementList filteredList = new NElementList();

			int count = this.m_Data.Count;
			for(int i = 0; i < count; ++i)
			{
				object iObj = this.m_Data[i];
				// Kept elements stay in their original order.
				if(filter.Filter(iObj))
					filteredList.m_Data.Add(iObj);
			}
			return filteredList;
		}

		/// <summary>
		/// Get the count of elements in the NElementList satisfying a filter
		/// </summary>
		/// <returns>The count of elements in the NElementList satisfying the filter</returns>
		public int FilterCount(INFilter filter)
		{
			// A null filter counts every element, matching Filter.
			if(filter == null)
				return this.m_Data.Count;
			
			int count = 0;

			for(int i = this.m_Data.Count - 1; i >= 0; --i)
			{
				if(filter.Filter(this.m_Data[i]))
					++count;
			}
			
			return count;
		}

		/// <summary>
		/// Returns -1 when the value is already present, otherwise the index it was added at. The
		/// membership test is a linear search.
		/// </summary>
		public int AddNoDuplicates(INNode value)
		{
			if(m_Data.Contains(value))
				return -1;

			return m_Data.Add(value);
		}

		/// <summary>
		/// Unlike AddRange, this needs INNode and not just INElement, and it also skips duplicates
		/// that occur within the given collection itself.
		/// </summary>
		public void AddRangeNoDuplicates(ICollection value)
		{
			if(value == null)
				throw new ArgumentNullException("value");

			IEnumerator valueEnumerator = value.GetEnumerator();
			while(valueEnumerator.MoveNext())
				if(!(valueEnumerator.Current is INNode))
					throw new Exception("All elements of the specified collection must implement the INNode interface");
			
			// Restarts enumeration after the type check, so all elements are validated before any
			// is added.
			valueEnumerator.Reset();
			while(valueEnumerator.MoveNext())
			{
				object o = valueEnumerator.Current;
				if(!m_Data.Contains(o))
					m_Data.Add(o);
			}
		}

		#region Sort
		/// <summary>
		/// Sorts the elements in the NList using the provided IComparer implementation.
		/// </summary>
		public void Sort(IComparer comparer)
		{ 
			m_Data.Sort(comparer);
		}
		#endregion

		/// <summary>
		/// Copies the elements of the NList to a new array with the specified type.
		/// </summary>
		/// <param name="type">The element Type to use for the new array.</param>
		/// <returns>An array with the specified type containing copies of the elements of the NList.</returns>
		public Array ToArray(Type type)
		{
			return m_Data.ToArray(type);
		}

		#region Remove Range
		/// <summary>
		/// Removes all the elements that exist in the specified collection
		/// </summary>
		public void RemoveRange(ICollection value)
		{ 
			// A null collection is a no-op here, while AddRange and IntersectsWith throw on null.
			if(value == null)
				return;

			// Removes only the first occurrence of each value, so a duplicated element stays once
			// for each extra copy.
			foreach(object o in value)
				m_Data.Remove(o);
		}
		#endregion

		/// <summary>
		/// Determines whether any object from the specified collection
		/// exist in the list
		/// </summary>
		public bool IntersectsWith(ICollection value)
		{
			if(value == null)
				throw new ArgumentNullException("value");

			IEnumerator enumerator = value.GetEnumerator();

			while(enumerator.MoveNext())
			{
				// Returns on the first match; an empty collection gives false.
				if(m_Data.Contains(enumerator.Current))
					return true;
			}

			return false;
		}

		public override object Clone()
		{
			// Shallow clone: the new list holds the same element references as this one.
			NElementList elements = new NElementList();
			elements.m_Data.AddRange(m_Data);
			return elements;
		}

		/// <summary>
		/// Gets or sets the INElement object that resides at the specified index.
		/// </summary>
		public INElement this[int index]
		{
			get
			{
				// Throws InvalidCastException if a non-INElement object got in through the base
				// class.
				return (INElement)m_Data[index];
			}
			set
			{
				m_Data[index] = value;
			}
		}
	}
	#endregion
}
