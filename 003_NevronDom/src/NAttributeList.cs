/*
 * Keeps a list of INAttribute objects in the inherited m_Data store and gives typed add, insert,
 * search, remove and index access, so callers get attributes back without casting. The
 * constructors fill the list from a single attribute or from a collection. The collection
 * overloads of AddRange reject null input. Clone builds a new list and copies this list's m_Data
 * contents into it.
 */
using System;
using System.Collections;

using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.Dom
{
    /// <summary>
	/// NAttributeList is a strongly typed array of INAttributes. 
	/// It adds additional functionality to the plain ArrayList
	/// </summary>
	public class NAttributeList : Nevron.Utility.NList
    {
		#region Constructors

		public NAttributeList()
		{
		}

		public NAttributeList(INAttribute attribute)
		{
            m_Data.Add(attribute);
		}

		public NAttributeList(ArrayList array)
		{
			// An ArrayList binds to the AddRange(ICollection) overload, so every element is
			// type-checked and a null array throws ArgumentNullException.
			AddRange(array);
		}

		public NAttributeList(ICollection collection)
		{
			AddRange(collection);
		}

		#endregion	// Constructors

		#region Public Members

		/// <summary>
		/// Returns -1 and adds nothing for a null attribute; otherwise returns the index the store
		/// reports for the new item.
		/// </summary>
		public int AddNoNull(INAttribute value)
		{
			if (value == null)
				return -1;
			return m_Data.Add(value);
		}

		public int Add(INAttribute value)
		{
			return m_Data.Add(value);
		}

		/// <summary>
		/// Only the array reference is checked for null; null entries inside the array are added as
		/// they are.
		/// </summary>
		public void AddRange(INAttribute[] value)
		{
			if ( value == null )
				throw new ArgumentNullException("value");
            m_Data.AddRange(value);
			
		}

		public void AddRange(NAttributeList value)
		{
			if ( value == null )
				throw new ArgumentNullException("value");
            m_Data.AddRange(value.m_Data);
		}

		public void AddRange(ICollection value)
		{
			if ( value == null)
				throw new ArgumentNullException("value");

			// The whole collection is scanned before anything is added, so one bad element leaves
			// the list unchanged; a null element also fails the "is INAttribute" test and throws.
			IEnumerator enumerator = value.GetEnumerator();

            while (enumerator.MoveNext())
            {
                if (!(enumerator.Current is INAttribute))
                {
                    throw new Exception("All elements of the specified collection must be of type INAttribute");
                }
            }

            m_Data.AddRange(value);
		}

		public bool Contains(INAttribute value)
		{
            return m_Data.Contains(value);
		}

		public void CopyTo(INAttribute[] array, int index)
		{
            m_Data.CopyTo(array, index);
		}

		public int IndexOf(INAttribute value)
		{
            return m_Data.IndexOf(value);
		}

		public void Insert(int index, INAttribute value)
		{
            m_Data.Insert(index, value);
		}

		public void Remove(INAttribute value)
		{
            m_Data.Remove(value);
		}
		#endregion

		/// <summary>
		/// Hides the base indexer: get casts the stored item to INAttribute, and set takes only
		/// attributes.
		/// </summary>
		public new INAttribute this[int index]
		{
			get { return (INAttribute) m_Data[index]; }
			set { m_Data[index] = value; }
		}

        public override object Clone()
        {
            NAttributeList list = new NAttributeList();
            list.m_Data.AddRange(m_Data);
            return list;
        }
    }
}
