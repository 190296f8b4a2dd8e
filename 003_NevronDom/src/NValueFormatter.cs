/*
 * Abstract base for value formatters: it holds a culture and a format specifier, and subclasses
 * implement FormatValue with them. The culture is not written to XML directly; it round-trips
 * through CultureInfoLCID as a numeric string. XmlInclude lists the two subclasses so the XML
 * serializer can handle them through a base-typed member.
 */
namespace Nevron.Dom
{
	//ensure serialization
	[System.Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	[System.Xml.Serialization.XmlInclude(typeof(NDateTimeValueFormatter))]
	[System.Xml.Serialization.XmlInclude(typeof(NNumericValueFormatter))]
	//////////////////////////////////////////////////////////////////////////////
	//NValueFormatter
	public abstract class NValueFormatter : NAttribute, Nevron.Utility.INValueFormatter, System.ICloneable
	{
		//////////////////////////////////////////////////////////////////////////////
		//Fields
		#region Fields
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		protected System.Globalization.CultureInfo m_CultureInfo;
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		protected string m_FormatSpecifier;
		#endregion

		public NValueFormatter()
		{
			// The current culture is captured once, at construction.
			m_CultureInfo = System.Globalization.CultureInfo.CurrentCulture;
			m_FormatSpecifier = "";
		}

		#region Public Properties
		[System.ComponentModel.Description("Allows you to localize the value formatting for a specific language and region.")]
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Category("General")]
		public System.Globalization.CultureInfo	CultureInfo
		{
			get { return m_CultureInfo; }
			set { m_CultureInfo = value; }
		}

		//serializable
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		[System.ComponentModel.Browsable(false)]
		[System.Xml.Serialization.XmlAttribute("CultureInfoLCID")]
		public string							CultureInfoLCID
		{
			// The LCID is written as a decimal string, and the setter parses it back into a new
			// CultureInfo; for example, "1033" gives en-US. A non-numeric string makes
			// Convert.ToInt32 throw.
			get { return m_CultureInfo.LCID.ToString(); }
			set {m_CultureInfo = new System.Globalization.CultureInfo(System.Convert.ToInt32(value));}
		}

		[System.ComponentModel.Category("General")]
		[System.ComponentModel.Description("Specifies a format string.")]
		[System.Xml.Serialization.XmlAttribute]
		public string							FormatSpecifier
		{
			get {return m_FormatSpecifier;}
			set
			{
				// Null is rejected, but an empty specifier, the default, is allowed.
				if(value == null) 
				{
					throw new System.ArgumentNullException();
				}
				m_FormatSpecifier = value;
			}
		}
		#endregion

		#region Public Methods
		public abstract string FormatValue(object value);
		#endregion
	};
}
