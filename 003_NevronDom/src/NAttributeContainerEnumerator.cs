/*
 * Enumerates a snapshot of a container's descendant attributes. The constructor collects them once
 * through NAttributeTree.AccumulateDescendantAttributes, using the given filter and depth, so the
 * enumeration walks that fixed list. The position starts before the first item, as IEnumerator
 * requires.
 */
namespace Nevron.Dom
{
	//////////////////////////////////////////////////////////////////////////////
	//NAttributeContainerEnumerator
	public class NAttributeContainerEnumerator : System.Collections.IEnumerator
	{
		//////////////////////////////////////////////////////////////////////////////
		//Fields
		#region Fields
		private NAttributeList m_Attributes;
		private int m_Position;
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Constructors
		#region Constructors
		public NAttributeContainerEnumerator(INAttributeContainer container, 
											 Nevron.Utility.INFilter attributeFilter, int attributeDepth)
		{
			m_Attributes = new NAttributeList();
			NAttributeTree.AccumulateDescendantAttributes(container, 
														  attributeFilter, 
														  attributeDepth, 
														  m_Attributes);
			// Position -1 means MoveNext must be called before Current.
			Reset();
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Public Properties
		#region Public Properties
		public object Current
		{
			get
			{
				// Current is valid only after MoveNext has returned true.
				return m_Attributes[m_Position];
			}
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Methods
		#region Methods
		public void Reset()
		{
			m_Position = -1;
		}
		public bool MoveNext()
		{
			// With two attributes, MoveNext moves the position from -1 to 0 (true), to 1 (true),
			// then to 2 (false).
			m_Position ++;
			return m_Position < m_Attributes.Count;
		}
		#endregion
	};
}
