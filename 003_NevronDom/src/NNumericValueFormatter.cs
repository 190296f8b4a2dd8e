using System;
using System.Runtime.InteropServices;
using System.Globalization;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Numeric value formatter. It is based on .NET's Format specifiers.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class NNumericValueFormatter : NValueFormatter
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NNumericValueFormatter()
		{
		}

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="formatSpecifier">formatSpecifier</param>
		public NNumericValueFormatter(string formatSpecifier)
		{
			if(formatSpecifier == null)
				throw new ArgumentNullException();

			m_FormatSpecifier = formatSpecifier;
		}
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="format">format</param>
		public NNumericValueFormatter(NumericValueFormat format)
		{
			// A value not listed here leaves the specifier null. Double.ToString then falls back
			// to the general format.
			switch(format)
			{
				case NumericValueFormat.Normal :
					m_FormatSpecifier = "G";
					break;
				case NumericValueFormat.Currency :
					m_FormatSpecifier = "C";
					break;
				case NumericValueFormat.Scientific :
					m_FormatSpecifier = "E";
					break;
				case NumericValueFormat.Percent :
					m_FormatSpecifier = "P";
					break;
			}
		}

		#endregion

		#region Overridden Methods

		/// <summary>
		/// Creates a copy of this formatter
		/// </summary>
		/// <returns>a copy of this formatter</returns>
		public override object Clone()
		{
			NNumericValueFormatter numericFormat = new NNumericValueFormatter();

			// Clone throws if the culture or the specifier is still null, as it is after the
			// parameterless constructor or an unlisted format.
			numericFormat.m_CultureInfo			= (CultureInfo)this.m_CultureInfo.Clone();
			numericFormat.m_FormatSpecifier		= (string)this.m_FormatSpecifier.Clone();

			return numericFormat;
		}
		/// <summary>
		/// Formats a specified value in a string.
		/// </summary>
		/// <param name="obj">obj</param>
		/// <returns>formatted string</returns>
		public override string FormatValue(object obj)
		{
			// The input is converted with the current culture's number format. The output uses the
			// formatter's own culture, which may differ.
			CultureInfo Info = CultureInfo.CurrentCulture;

			// The input must implement IConvertible, or the cast throws. Strings are parsed, so
			// "1.5" only reads as 1.5 under a culture that uses '.' as the decimal separator.
			double val = ((IConvertible)obj).ToDouble(Info.NumberFormat);
			return val.ToString(this.m_FormatSpecifier, m_CultureInfo); 
		}

		#endregion
	}
	
}
