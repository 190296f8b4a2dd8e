/*
 * A typed list of NOperation items kept in the m_Data list inherited from NList, with overloads
 * that take and return NOperation instead of object. Both collection constructors go through
 * AddRange(ICollection), which checks every element before adding any.
 */
using System;
using System.Collections;

using Nevron.Utility;

namespace Nevron.Dom
{
	public class NOperationList : NList
	{
		#region Constructors

		// NOperationList()
		public NOperationList()
		{
		}
		// NOperationList(array)
		public NOperationList(ArrayList array)
		{
			AddRange(array);
		}
		// NOperationList(collection)
		public NOperationList(ICollection collection)
		{
			AddRange(collection);
		}

		#endregion

		#region Public Methods

		public int Add(NOperation value)
		{
			return m_Data.Add(value);
		}
		public void AddRange(NOperation[] value)
		{
			if (value == null)
				throw new ArgumentNullException("value");

			m_Data.AddRange(value);
		}
		public void AddRange(NOperationList value)
		{
			if (value == null)
				throw new ArgumentNullException("value");

			m_Data.AddRange(value.m_Data);
		}
		public void AddRange(ICollection value)
		{
			if (value == null)
				throw new ArgumentNullException("value");

			// The whole collection is checked first, so a collection containing any other type
			// throws and nothing is added.
			IEnumerator enumerator = value.GetEnumerator();

			while(enumerator.MoveNext())
				if (!(enumerator.Current is NOperation))
					throw new Exception("All elements of the specified collection must be of type NOperation");
			
			m_Data.AddRange(value);
		}
		public bool Contains(NOperation value)
		{
			return (m_Data.Contains(value));
		}
		public void CopyTo(NOperation[] array, int index)
		{
			m_Data.CopyTo(array, index);
		}
		public int IndexOf(NOperation value)
		{
			return (m_Data.IndexOf(value));
		}
		public void Insert(int index, NOperation value)
		{
			m_Data.Insert(index, value);
		}
		public void Remove(NOperation value)
		{
			m_Data.Remove(value);
		}

		#endregion

		#region ICollection Overrides

		// Clone()
		public override object Clone()
		{
			NOperationList clone = new NOperationList();

			// Clone copies the item references into a new list; the operations themselves are
			// shared, not cloned.
			clone.m_Data.AddRange(m_Data);

			return clone;
		}

		#endregion

		#region Properties

		// Item [index]
		public NOperation this[int index]
		{
			get
			{
				// The getter casts each item to NOperation.
				return ( (NOperation)m_Data[index] );
			}
			set
			{
				m_Data[index] = value;
			}
		}

		#endregion
	}
}
