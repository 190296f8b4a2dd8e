/*
 * Walks the direct children of one container, skipping those the optional filter rejects. MoveNext
 * advances m_Index over the child positions and stores the match in m_Current. Current uses
 * m_Index below zero to mean "not started" and a null m_Current to mean "ended". Reset puts both
 * fields back to the start state.
 */
using System;
using System.Collections;

using Nevron.Utility;

namespace Nevron.Dom
{
	// NNodeEnumerator
	// Enumerates the children of a container (not deeper) that pass an optional filter
	public partial class NNodeEnumerator : IEnumerator
	{
		#region Constructors

		// NNodeEnumerator(container, filter)
		public NNodeEnumerator(INNodeContainer container, INFilter filter)
		{
			if (container == null)
				throw new ArgumentNullException("container");

			m_Container = container;
			m_Filter = filter;
			// Sets up the "not started" state, so Current throws until the first MoveNext.
			Reset();
		}

		#endregion

		#region Interface Implementation

		// Current
		public object Current
		{
			get
			{
				if (m_Index < 0)
					throw new InvalidOperationException("Enum Not Started");
				if (m_Current == null)
					throw new InvalidOperationException("Enum Ended");
				return m_Current;
			}
		}

		// MoveNext()
		public bool MoveNext()
		{
			// The count is read on every call, so children added or removed between calls change
			// what is still to come.
			int count = m_Container.ChildrenCount(null);
			while (++m_Index < count)
			{
				INNode node = m_Container.GetChildAt(m_Index);
				if (m_Filter == null || m_Filter.Filter(node))
				{
					m_Current = node;
					return true;
				}
			}

			// Parks the index at the end, so a later MoveNext returns false at once and Current
			// reports the enumeration as ended.
			m_Index = count;
			m_Current = null;
			return false;
		}

		// Reset()
		public void Reset()
		{
			m_Index = -1;
			m_Current = null;
		}

		#endregion

		#region Fields

		internal INNodeContainer m_Container;
		internal INFilter m_Filter;
		internal int m_Index;
		internal INNode m_Current;

		#endregion
	}
}
