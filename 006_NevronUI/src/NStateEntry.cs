/*
 * A node in a tree of state entries. Child entries are kept in a Hashtable keyed by int, next to a
 * cached preferred size and a final shape that starts as null.
 */
using System.Drawing;
using System.Collections;

using Nevron.Utility;
using Nevron.Dom;
using Nevron.UI;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	/// <summary>
	/// State entry class used as a value of the state storage
	/// </summary>
	internal class NStateEntry
	{
		#region Constructors
		internal NStateEntry()
		{
			m_States = new Hashtable();
            m_FinalShape = null;
		}
		#endregion
    
		#region Methods
		/// <summary>
		/// An existing child under the same key is replaced, whereas Hashtable.Add alone would
		/// throw on a duplicate key.
		/// </summary>
		internal void SetState(int key, NStateEntry state)
		{
			if(m_States.ContainsKey(key))
				m_States[key] = state;
			else
				m_States.Add(key, state);
		}

		/// <summary>
		/// A missing key yields null.
		/// </summary>
		internal NStateEntry GetState(int key)
		{
			if(!m_States.ContainsKey(key))
				return null;

			return (NStateEntry)m_States[key];
		}
		#endregion

		#region Fields
		internal Hashtable		m_States;
		internal Size			m_PreferredSize;
		internal INUIShape		m_FinalShape;
		#endregion
	}
}
