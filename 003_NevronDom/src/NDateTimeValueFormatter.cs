/*
 * Formats numbers as dates: a value is converted to double, read as an OLE Automation date, and
 * printed with the format specifier and culture held in NValueFormatter. The specifier is either
 * given directly or mapped from a DateTimeValueFormat to a standard .NET date/time format string.
 */
namespace Nevron.Dom
{
	//ensure serialization
	[System.Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	//////////////////////////////////////////////////////////////////////////////
	//NDateTimeValueFormatter
	public class NDateTimeValueFormatter : NValueFormatter
	{
		#region Constructors
		public NDateTimeValueFormatter()
		{
		}
		public NDateTimeValueFormatter(string formatSpecifier)
		{
			if (formatSpecifier == null)
			{
				throw new System.ArgumentNullException();
			}
			m_FormatSpecifier = formatSpecifier;
		}
		public NDateTimeValueFormatter(Nevron.Utility.DateTimeValueFormat format)
		{
			// ShortDate maps to short date "d", LongDate to long date "D", Time to short time "t",
			// and LongDateTime to full date with short time "f". Any other value keeps the empty
			// specifier set by the base constructor.
			switch (format)
			{
				case Nevron.Utility.DateTimeValueFormat.ShortDate:
					m_FormatSpecifier = "d";
					break;
				case Nevron.Utility.DateTimeValueFormat.LongDate:
					m_FormatSpecifier = "D";
					break;
				case Nevron.Utility.DateTimeValueFormat.Time:
					m_FormatSpecifier = "t";
					break;
				case Nevron.Utility.DateTimeValueFormat.LongDateTime:
					m_FormatSpecifier = "f";
					break;
			}
		}
		#endregion

		#region ICloneable Implementation
		public override object Clone()
		{
			// Clone builds a fresh formatter and copies the culture and specifier onto it, instead
			// of using the reflective deep clone inherited from NAttribute.
			NDateTimeValueFormatter copy = new NDateTimeValueFormatter();
			copy.m_CultureInfo = (System.Globalization.CultureInfo)m_CultureInfo.Clone();
			copy.m_FormatSpecifier = (string)m_FormatSpecifier.Clone();
			return copy;
		}
		#endregion

		#region Public Methods
		public override string FormatValue(object value)
		{
			//convert the value to the date
			double val = ((System.IConvertible)value).ToDouble(System.Globalization.CultureInfo.CurrentCulture.NumberFormat);
			// The whole part of the value counts days from the OLE epoch and the fraction is the
			// time of day, so a fraction of 0.5 gives noon.
			System.DateTime dateTime = System.DateTime.FromOADate(val);
			return dateTime.ToString(m_FormatSpecifier, m_CultureInfo);
		}
		#endregion
	};
}
