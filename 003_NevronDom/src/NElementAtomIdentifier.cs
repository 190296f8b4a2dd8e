/*
 * Identifies one atom of an atomic element by element id and atom index. It writes itself as
 * "type;elementId;atomId" and parses the same form back, and FindInDocument resolves it against a
 * document.
 */
using System;


namespace Nevron.Dom
{
	/// <summary>
	/// Identifies a element atom by its id within a document
	/// </summary>
	public class NElementAtomIdentifier : NIdentifier
	{
		#region Constructors
		public NElementAtomIdentifier()
		{
		}

		public NElementAtomIdentifier(int elementId, int atomId)
		{
			m_ElementId = elementId;
			m_AtomId = atomId;
		}

		#endregion	// Constructors

		#region NIdentifier Implementation

		override public IdentifierType Type
		{
			get
			{
				return IdentifierType.Atom;
			}
		}

		public override string ToString()
		{
			// The leading token is the numeric IdentifierType, which NIdentifier.FromString reads
			// to choose this class when parsing.
			return ((int)IdentifierType.Atom).ToString() + Delimiter + m_ElementId + Delimiter + m_AtomId;
		}

		public override object FindInDocument(INDocument document)
		{
			// Returns null when no element has that id or the element is not an INAtomicElement.
			INAtomicElement atomicElement = document.GetElementFromId(m_ElementId) as INAtomicElement;

			if (atomicElement == null)
				return null;

			return atomicElement.GetAtomAt(m_AtomId);
		}
		#endregion // NIdentifier Implementation

		#region Fields
		private int m_ElementId;
		private int m_AtomId;
		#endregion

		#region Construction
		/// <summary>
		/// For example "&lt;type&gt;;5;2" gives element 5 and atom 2. Any other token count leaves
		/// both ids at 0, and a non-numeric token makes int.Parse throw.
		/// </summary>
		public NElementAtomIdentifier(string identifier)
		{
			string[] tokens = identifier.Split(Delimiter);

			if (tokens.Length == 3)
			{
				m_ElementId = int.Parse(tokens[1]);
				m_AtomId = int.Parse(tokens[2]);
			}
		}		
		#endregion
	}
}
