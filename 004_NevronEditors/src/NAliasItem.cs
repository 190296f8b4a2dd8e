/*
 * Holds a display alias and turns it to and from one persistence string. The base item stores and
 * restores just the alias. The file variant writes the file name and the alias joined by a
 * semicolon, and reads them back by splitting at the first semicolon. It hands the alias part to
 * the base class, so both types share the same alias field.
 */
using System;
using System.ComponentModel;
using Nevron.UI;

namespace Nevron.Editors
{
	/// <summary>
	/// Image view model item. Can be only an alias with no opened document as well.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NAliasItem
	{
        #region Constructors
        /// <summary>
        /// Default constructor
        /// </summary>
        public NAliasItem()
		{
		}

		/// <summary>
		/// Constructor, accepting cAlias,
		/// </summary>
		public NAliasItem(string sAlias)	
		{
			m_sAlias = sAlias;
		}
        #endregion

        #region Interface
        public string Alias
		{
			get
			{
				return m_sAlias;
			}
			set
			{
				m_sAlias = value;
			}
		}
		internal virtual string ToPersistString() 
		{
			return m_sAlias;
		}
		/// <summary>
		/// Always succeeds and takes the whole string as the alias, including an empty one.
		/// </summary>
		internal virtual bool FromPersistString(string sValue)
		{
			m_sAlias = sValue;
			return true;
		}
        #endregion

        #region Fields
        protected string m_sAlias;
		#endregion
	}

	internal class NFileAliasItem : NAliasItem
	{
        #region Constructors
        /// <summary>
        /// Default constructor
        /// </summary>
        public NFileAliasItem()
		{
		}

		/// <summary>
		/// Constructor, accepting cAlias,
		/// </summary>
		public NFileAliasItem(string sFileName, string sAlias)	: base (sAlias)
		{
			m_sFileName = sFileName;
		}
        #endregion

        #region Public Interface
        public string FileName
		{
			get
			{
				return m_sFileName;
			}
			set
			{
				m_sFileName = value;
			}
		}
		internal override string ToPersistString() 
		{
			// A null file name still writes the separator, e.g. file null with alias "Logo" gives
			// ";Logo".
			return m_sFileName + ";" + base.ToPersistString ();
		}
		internal override bool FromPersistString(string sValue)
		{
			// Splits at the first semicolon, so a file name can't contain one but the alias can:
			// "a.png;x;y" gives file "a.png" and alias "x;y".
			int nSeparatorIndex = sValue.IndexOf (";");
			// Without a separator, such as an empty string, it returns false and leaves both
			// fields unchanged.
			if (nSeparatorIndex == -1)
				return false;

			m_sFileName = sValue.Substring (0, nSeparatorIndex);
			return base.FromPersistString (sValue.Substring (nSeparatorIndex + 1));
		}
        #endregion

        #region Fields
        protected string m_sFileName;
        #endregion
    }
}
