/*
 * Typed wrapper over an ArrayList of tree nodes. Items can only be appended or cleared all at
 * once, Add returns the new index, and the indexer casts on read.
 */
using System.Collections;
namespace Nevron.Chart.Functions
{
	public class NExpressionTreeNodeCollection : IEnumerable
	{
		public int Add(INExpressionTreeNode node)
		{
			return m_arrItems.Add(node);
		}
		public INExpressionTreeNode this[int i]
		{
			get
			{
				return (INExpressionTreeNode)m_arrItems[i];
			}
		}
		public int Count
		{
			get
			{
				return m_arrItems.Count;
			}
		}
		public void Clear()
		{
			m_arrItems.Clear();
		}
		public IEnumerator GetEnumerator()
		{
			return m_arrItems.GetEnumerator();
		}

		private ArrayList m_arrItems = new ArrayList();
	}
}
