/*
 * Identifies an element by its integer id within a document. It writes itself as "type;elementId",
 * parses that form back, and resolves it through the document's id lookup.
 */
using System;


namespace Nevron.Dom
{
	/// <summary>
	/// Identifies an element by its id within a document
	/// </summary>
	public class NElementIdentifier : NIdentifier
	{
		#region Constructors

		public NElementIdentifier()
		{
		}

		public NElementIdentifier(int elementId)
		{
			m_ElementId = elementId;
		}

		#endregion	// Constructors

		#region NIdentifier Implementation

		override public IdentifierType Type
		{
			get
			{
				return IdentifierType.Element;
			}
		}

		public override string ToString()
		{
			// The leading type number lets NIdentifier.FromString choose this class when parsing
			// the string.
			return ((int)IdentifierType.Element).ToString() + Delimiter + m_ElementId;
		}

		public override object FindInDocument(INDocument document)
		{
			return document.GetElementFromId(m_ElementId);
		}

		#endregion // NIdentifier Implementation

		#region Fields
		protected int m_ElementId;
		#endregion
		#region Construction

		/// <summary>
		/// For example "&lt;type&gt;;7" sets id 7. Any other token count leaves the id at 0, and a
		/// non-numeric id makes int.Parse throw.
		/// </summary>
		public NElementIdentifier(string identifier)
		{
			string[] tokens = identifier.Split(Delimiter);

			if (tokens.Length == 2)
			{
				m_ElementId = int.Parse(tokens[1]);
			}
		}
		#endregion
	}
}
