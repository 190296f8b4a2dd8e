/*
 * Typed wrapper over NList's m_Data for INNode items, with filtering and set-like helpers.
 * AddRange and AddRangeNoDuplicates check every item of a collection before adding any of them. A
 * null filter means that every node matches. Clone returns a new list holding the same node
 * references; the nodes themselves are not cloned.
 */
namespace Nevron.Dom
{
	//////////////////////////////////////////////////////////////////////////////
	//NNodeCollection
	public class NNodeList : Nevron.Utility.NList
	{
		//////////////////////////////////////////////////////////////////////////////
		//Constructors
		public NNodeList() {}
		public NNodeList(System.Collections.ArrayList array) 
		{
			AddRange(array); 
		}
		public NNodeList(System.Collections.ICollection collection) 
		{
			AddRange(collection);
		}

		//////////////////////////////////////////////////////////////////////////////
		//Public Properties
		#region Public Properties
		public INNode this[int index]
		{
			get { return (INNode)m_Data[index]; }
			set { m_Data[index] = value; }
		}

		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Methods
		#region Methods
		public int Add(INNode value)
		{
			return m_Data.Add(value);
		}
		public void AddRange(INNode[] value)
		{
			if(value == null)
			{
				throw new System.ArgumentNullException("value");
			}
			m_Data.AddRange(value);
		}
		public void AddRange(NNodeList value)
		{
			if(value == null)
			{
				throw new System.ArgumentNullException("value");
			}
			m_Data.AddRange(value.m_Data);
		}
		public void AddRange(System.Collections.ICollection value)
		{
			if(value == null)
			{
				throw new System.ArgumentNullException("value");
			}

			//validate that the collection contains node elements
			System.Collections.IEnumerator enumerator = value.GetEnumerator();
			// The whole collection is checked before anything is added, so a bad item throws with
			// the list still unchanged.
			while(enumerator.MoveNext())
			{
				if(!(enumerator.Current is INNode))
				{
					throw new System.Exception("All elements of the specified collection must implement the INNode interface");
				}
			}

			m_Data.AddRange(value);
		}
		public bool Contains(INNode value)
		{
			return m_Data.Contains(value);
		}
		public void CopyTo(INNode[] array, int index)
		{
			m_Data.CopyTo(array, index);
		}
		public int IndexOf(INNode value)
		{
			return m_Data.IndexOf(value);
		}
		public void Insert(int index, INNode value)
		{
			m_Data.Insert(index, value);
		}
		public void Remove(INNode value)
		{
			m_Data.Remove(value);
		}
		//////////////////////////////////////////////////////////////////////////////
		//NNodeCollection Specific Methods
		#region NNodeCollection Specific Methods
		//Returns a collection containing the nodes from the collection which match the filter.
		public NNodeList Filter(Nevron.Utility.INFilter filter)
		{
			if(filter == null)
			{
				// With no filter the result is a new list of all nodes, not this list.
				return new NNodeList(this);
			}

			NNodeList list = new NNodeList();

			int count = m_Data.Count;
			for(int i = 0; i < count; i++)
			{
				object curObj = m_Data[i];
				if(filter.Filter(curObj))
				{
					list.m_Data.Add(curObj);
				}
			}
			        
			return list;
		}
		//returns the count of the matching nodes with the filter
		public int FilterCount(Nevron.Utility.INFilter filter)
		{
			if(filter == null)
			{
				return m_Data.Count;
			}

			int nCount = 0;
			// The backward loop order does not affect the count.
			for(int i = m_Data.Count - 1; i >= 0 ; i --)
			{
				if(filter.Filter(m_Data[i]))
				{
					nCount ++;
				}
			}

			return nCount;
		}
		/// <summary>
		/// Returns -1 when the node is already present, otherwise the index of the new entry.
		/// </summary>
		public int AddNoDuplicates(INNode value)
		{
			if(m_Data.Contains(value))
			{
				return -1;
			}
			return m_Data.Add(value);
		}
		public void AddRangeNoDuplicates(System.Collections.ICollection value)
		{
			if(value == null)
			{
				throw new System.ArgumentNullException("value");
			}

			//validate that the collection
			System.Collections.IEnumerator enumerator = value.GetEnumerator();
			while(enumerator.MoveNext())
			{
				if(!(enumerator.Current is INNode))
				{
					throw new System.Exception("All elements of the specified collection must implement the INNode interface");
				}
			}
			// Rewinds for the second pass. Each item is checked against m_Data as it grows, so
			// duplicates within value are also dropped; for example, {a, a} added to an empty list
			// adds a once.
			enumerator.Reset();

			while(enumerator.MoveNext())
			{
				object obj = enumerator.Current;
				if(!m_Data.Contains(obj))
				{
					m_Data.Add(obj);
				}
			}
		}
		public void Sort(System.Collections.IComparer comparer)
		{
			m_Data.Sort(comparer);
		}
		public System.Array ToArray(System.Type type)
		{
			return m_Data.ToArray(type);
		}
		/// <summary>
		/// A null collection is ignored here, while the AddRange methods throw on null.
		/// </summary>
		public void RemoveRange(System.Collections.ICollection value)
		{
			if(value == null)
			{
				return;
			}

			// The items are copied into an array first, so the loop does not enumerate value while
			// removals happen.
			object[] items = new object[value.Count];
			value.CopyTo(items, 0);
			for(int i = 0; i < items.Length; i ++)
			{
				m_Data.Remove(items[i]);
			}
		}
		public bool IntersectsWith(System.Collections.ICollection value)
		{
			if(value == null)
			{
				throw new System.ArgumentNullException("value");
			}

			System.Collections.IEnumerator enumerator = value.GetEnumerator();
			// Stops at the first shared item; an empty collection gives false.
			while(enumerator.MoveNext())
			{
				if(m_Data.Contains(enumerator.Current))
				{
					return true;
				}
			}
			return false;
		}
		#endregion
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Overrides
		#region Overrides
		public override object Clone()
		{
			NNodeList copy = new NNodeList();
			copy.m_Data.AddRange(m_Data);
			return copy;
		}
		#endregion
	};
}
