// Stand-in for the outside Nevron.Utility list base: an untyped list over an ArrayList that the typed
// lists (NNodeList, NAttributeList, NElementList, NOperationList) build on.
using System.Collections;

namespace Nevron.Utility
{
	[System.Serializable]
	public partial class NList : ICollection, System.ICloneable
	{
		protected ArrayList m_Data = new ArrayList();

		public NList()
		{
		}

		public int Count
		{
			get { return m_Data.Count; }
		}

		public object this[int index]
		{
			get { return m_Data[index]; }
			set { m_Data[index] = value; }
		}

		public void RemoveAt(int index)
		{
			m_Data.RemoveAt(index);
		}

		public void Clear()
		{
			m_Data.Clear();
		}

		public IEnumerator GetEnumerator()
		{
			return m_Data.GetEnumerator();
		}

		public void CopyTo(System.Array array, int index)
		{
			m_Data.CopyTo(array, index);
		}

		public bool IsSynchronized
		{
			get { return false; }
		}

		public object SyncRoot
		{
			get { return m_Data.SyncRoot; }
		}

		// Shallow: the new list holds the same items.
		public virtual object Clone()
		{
			NList list = new NList();
			list.m_Data.AddRange(m_Data);
			return list;
		}
	}
}
