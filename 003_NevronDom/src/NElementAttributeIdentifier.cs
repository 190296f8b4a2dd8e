using System;

namespace Nevron.Dom
{
	/// <summary>
	/// NElementAttributeIdentifier is an INIdentifier implementation for data type
	/// that is identifiable with an element id and attribute name.
	/// </summary>
	public class NElementAttributeIdentifier : NIdentifier
	{
		#region Fields

		private string m_FullName;
		protected int m_ElementId;
			
		#endregion

		#region Construction

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NElementAttributeIdentifier()
		{
		}
		/// <summary>
		/// NIdentifier constructor.
		/// </summary>
		/// <param name="elementId">Element id.</param>
		/// <param name="attributeFullName">Attribute full name.</param>
		public NElementAttributeIdentifier(int elementId, string attributeFullName)
		{
			this.m_ElementId = elementId;
			this.m_FullName = attributeFullName;
		}
		/// <summary>
		/// Initializes a new instance of NIdentifier class from its string representation
		/// as produced by NIdentifier.ToString.
		/// </summary>
		/// <param name="s">A string as produced by NIdentier.ToString.</param>
		public NElementAttributeIdentifier(string s) 
		{
			// The expected form is type, element id and full name, joined by
			// NIdentifier.Delimiter, as ToString produces. Any other token count leaves the
			// default values in place.
			string[] tokens = s.Split(NIdentifier.Delimiter);

			if(tokens.Length != 3)
				return;

			// int.Parse throws when the id token is not numeric.
			this.m_ElementId = int.Parse(tokens[1]);
			this.m_FullName = tokens[2];
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Gets the identifier type.
		/// </summary>
		public override IdentifierType Type
		{
			get
			{
				return IdentifierType.Attribute;
			}
		}

		/// <summary>
		/// Converts the NIdentifier instance to a string. The string representation
		/// can be passed to the constructor to reconstruct the identifier.
		/// </summary>
		/// <returns>A string representaion of the identifier.</returns>
		public override string ToString()
		{
			return ((int)IdentifierType.Attribute).ToString() + NIdentifier.Delimiter + this.m_ElementId.ToString() + NIdentifier.Delimiter + this.m_FullName;
		}
		/// <summary>
		/// Finds an attribute in a given document.
		/// </summary>
		/// <param name="document">INDocument instance.</param>
		/// <returns>A matching INAttribute or null.</returns>
		public override object FindInDocument(INDocument document)
		{
			// Returns null when no element has this id.
			INElement element = document.GetElementFromId(this.m_ElementId);
			if(element == null)
				return null;

			return element.GetAttributeByName(this.m_FullName);
		}

		#endregion
	}
}
