/*
 * Base class for identifiers that can be written as text and resolved against a document.
 * FromString reads the leading type number and passes the full string to the matching subclass
 * constructor, which parses the rest.
 */
using System;


using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// General abstract class that represents an identifier
	/// </summary>
	public abstract class NIdentifier
	{
		#region Statics

		/// <summary>
		/// Shared by all subclasses for both writing and splitting identifier strings, so both
		/// sides must use the same character.
		/// </summary>
		protected static char Delimiter = ';';

		/// <summary>
		/// Returns null when the string has no delimiter or an unknown type number; a non-numeric
		/// type prefix makes int.Parse throw.
		/// </summary>
		public static NIdentifier FromString(string stringId)
		{
			int delimiterIndex = stringId.IndexOf(Delimiter);
			if(delimiterIndex == -1)
				return null;

			string type = stringId.Substring(0, delimiterIndex);

			switch( (IdentifierType)int.Parse( type ))
			{
				case IdentifierType.Element:
					return new NElementIdentifier(stringId);
				case IdentifierType.Attribute:
					return new NElementAttributeIdentifier(stringId);
				case IdentifierType.Atom:
					return new NElementAtomIdentifier(stringId);
				case IdentifierType.Hierarchical:
					return new NHierarchicalIdentifier(stringId);
			}

			return null;
		}
		#endregion

		public abstract IdentifierType	Type{ get;}
		
		public abstract object			FindInDocument(INDocument document);

		#region Constructors
		public NIdentifier()
		{
		}
#endregion
	}
}
