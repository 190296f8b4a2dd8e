using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;


namespace Nevron.UI
{
#region NGdiTextFormat
/// <summary>
/// The GdiTextFormat structure contains a set of members which are identical to the set of 
/// Graphics.DrawString overloads which use format members StringFormat and FormatFlags. This 
/// provides a convenient way of managing text formatting when transitioning from Microsoft 
/// .NET Framework text formatting to Microsoft Graphics Device Interface (GDI) or Microsoft 
/// Win32 text formatting.
/// </summary>
[TypeConverter(typeof(ExpandableObjectConverter))]
public struct NGdiTextFormat
{
	#region Constructors
	/// <summary>
	/// Creates NGdiTextFormat with the passed format mask.
	/// </summary>
	/// <param name="formatMask">
	/// A mask of DrawTextFormatFlags values that can be bitwise combined to set the display and 
	/// layout of the drawn string.
	/// </param>
	public NGdiTextFormat(int formatMask)
	{
		// The mask is stored as given and never validated, so any int is accepted and FormatMask
		// returns it unchanged.
		m_FormatMask = formatMask;
	}
	#endregion

	#region Static Operators
	/// <summary>
	/// Overloads the == operator.
	/// </summary>
	/// <param name="format1">An GdiTextFormat structure.</param>
	/// <param name="format2">An GdiTextFormat structure.</param>
	/// <returns>True if the structs are equal, false otherwise.</returns>
	public static bool operator == (NGdiTextFormat format1, NGdiTextFormat format2) 
	{
		// Equality rests on the mask alone: two formats built from the same flags in any order
		// compare equal.
		return format1.m_FormatMask == format2.m_FormatMask;
	}

	/// <summary>
	/// Overloads the != operator.
	/// </summary>
	/// <param name="format1">An GdiTextFormat structure.</param>
	/// <param name="format2">An GdiTextFormat structure.</param>
	/// <returns>True if the structs are not equal,false otherwise.</returns>
	public static bool operator != (NGdiTextFormat format1, NGdiTextFormat format2) 
	{
		return format1.m_FormatMask != format2.m_FormatMask;
	}
	#endregion

	#region Public Methodes

	/// <summary>
	/// Serves as a hash function for a particular type.
	/// </summary>
	/// <returns></returns>
	public override int	GetHashCode() 
	{
		return base.GetHashCode ();
	}
	/// <summary>
	/// Determines whether the specified object instances are considered equal.
	/// </summary>
	/// <param name="obj"></param>
	/// <returns></returns>
	public override bool Equals(object obj) 
	{
		// Null and boxed values of any other type are never equal to a format.
		if (!(obj is NGdiTextFormat))
			return false;

		return (NGdiTextFormat)obj == this;
	}
	#endregion

	#region Public Properties
	/// <summary>
	/// Text is wrapped to the next line when it exceeds the extents of the rectangle. While 
	/// normally text wraps at the end of a line, NGdiTextFormat.WordBreak permits manual control 
	/// over wrapping, regardless of how the NGdiTextFormat.SingleLine flag is set.
	/// </summary>
	public bool WordBreak
	{
		get
		{
			// Each flag property reads, sets or clears only its own bits and leaves the rest of
			// the mask alone; for example, setting WordBreak and then SingleLine keeps both bits.
			return (m_FormatMask & (int)GdiTextFormatFlags.WordBreak) == (int)GdiTextFormatFlags.WordBreak;
		}
		set
		{
			// Clearing ANDs with the complement of the flag, so every other flag in the mask
			// survives.
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.WordBreak;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.WordBreak);
		}
	}
	/// <summary>
	/// Truncates any word that does not fit in the rectangle and adds an ellipsis.
	/// </summary>
	public bool WordEllipsis
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.WordEllipsis) == (int)GdiTextFormatFlags.WordEllipsis;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.WordEllipsis;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.WordEllipsis);
		}
	}
	/// <summary>
	/// Treats the text as a single line. Carriage returns and line feeds do not break the line; 
	/// the text continues on the same line.
	/// </summary>
	public bool SingleLine
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.SingleLine) == (int)GdiTextFormatFlags.SingleLine;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.SingleLine;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.SingleLine);
		}
	}
	/// <summary>
	/// Justifies the text to the bottom of the rectangle. SingleLine flag must also be specified. 
	/// </summary>
	public bool Bottom
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.Bottom) == (int)GdiTextFormatFlags.Bottom;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.Bottom;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.Bottom);
		}
	}
	/// <summary>
	/// Justifies the text to the top of the rectangle. This is the default setting.
	/// </summary>
	public bool Top
	{
		get
		{
			return true;
		}
		set
		{
			if(value)
				m_FormatMask |= 0;
			else
				m_FormatMask &= ~0;
		}
	}
	/// <summary>
	/// Aligns text to the left. This is the default setting. 
	/// </summary>
	public bool Left
	{
		get
		{
			return true;
		}
		set
		{
			if(value)
				m_FormatMask |= 0;
			else
				m_FormatMask &= ~0;
		}
	}
	/// <summary>
	/// Aligns text to the right.
	/// </summary>
	public bool Right
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.Right) == (int)GdiTextFormatFlags.Right;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.Right;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.Right);
		}
	}
	/// <summary>
	/// Centers text horizontally in the rectangle.
	/// </summary>
	public bool Center
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.Center) == (int)GdiTextFormatFlags.Center;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.Center;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.Center);
		}
	}
	/// <summary>
	/// Centers text vertically (single line only).
	/// </summary>
	public bool VCenter
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.VCenter) == (int)GdiTextFormatFlags.VCenter;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.VCenter;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.VCenter);
		}
	}
	/// <summary>
	/// Duplicates the text-displaying characteristics of a multiline edit control. In particular, 
	/// the average character width is calculated in the same way as for an edit control, and the 
	/// function does not display a partially visible last line.
	/// </summary>
	public bool EditControl
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.EditControl) == (int)GdiTextFormatFlags.EditControl;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.EditControl;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.EditControl);
		}
	}
	/// <summary>
	/// For displayed text, truncates the end of the string and replaces it with an ellipsis so 
	/// that the result fits in the specified rectangle.
	/// </summary>
	public bool EndEllipsis
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.EndEllipsis) == (int)GdiTextFormatFlags.EndEllipsis;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.EndEllipsis;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.EndEllipsis);
		}
	}
	/// <summary>
	/// Expands tab characters. Default number of characters per tab is eight. The NGdiTextFormat.TabStop 
	/// flag controls tab-spacing characters.
	/// </summary>
	public bool ExpandTabs
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.ExpandTabs) == (int)GdiTextFormatFlags.ExpandTabs;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.ExpandTabs;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.ExpandTabs);
		}
	}
	
	/// <summary>
	/// Includes font external leading in line height. Normally, external leading is not included in 
	/// the height of a line of text. 
	/// </summary>
	public bool ExternalLeading
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.ExternalLeading) == (int)GdiTextFormatFlags.ExternalLeading;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.ExternalLeading;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.ExternalLeading);
		}
	}
	/// <summary>
	/// Ignores the ampersand (&amp;) prefix character in the text, so the letter that follows is 
	/// not underlined, while other prefix characters are still processed.
	/// </summary>
	public bool HidePrefix
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.HidePrefix) == (int)GdiTextFormatFlags.HidePrefix;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.HidePrefix;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.HidePrefix);
		}
	}
	/// <summary>
	/// Turns off processing of prefix characters. Normally, ampersand (&) is interpreted as an 
	/// accelerator prefix character. So a, string like "&&Text" is drawn with a single ampersand 
	/// in place of the double ampersand.By specifying the NoPrefix flag, this processing is turned off.
	/// </summary>
	public bool NoPrefix
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.NoPrefix) == (int)GdiTextFormatFlags.NoPrefix;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.NoPrefix;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.NoPrefix);
		}
	}
	/// <summary>
	/// For displayed text, replaces characters in the middle of the string with ellipsis so that 
	/// the result fits in the specified rectangle. If the string contains backslash (\) characters, 
	/// Function preserves as much as possible of the text after the last backslash.
	/// </summary>
	public bool PathEllipsis
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.PathEllipsis) == (int)GdiTextFormatFlags.PathEllipsis;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.PathEllipsis;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.PathEllipsis);
		}
	}
	/// <summary>
	/// Draws only an underline at the position of the character following the ampersand (&amp;) 
	/// prefix character, without drawing any other characters of the text.
	/// </summary>
	public bool PrefixOnly
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.PrefixOnly) == (int)GdiTextFormatFlags.PrefixOnly;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.PrefixOnly;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.PrefixOnly);
		}
	}
	/// <summary>
	/// The beginning of each line of text is aligned with the right edge of the rectangle instead 
	/// of the left edge.
	/// </summary>
	public bool RtlLeading
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.RtlLeading) == (int)GdiTextFormatFlags.RtlLeading;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.RtlLeading;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.RtlLeading);
		}
	}
	/// <summary>
	/// Sets tab stops. Used together with the NGdiTextFormat.ExpandTabs flag, which controls tab 
	/// expansion.
	/// </summary>
	public bool TabStop
	{
		get
		{
			return (m_FormatMask & (int)GdiTextFormatFlags.TabStop) == (int)GdiTextFormatFlags.TabStop;
		}
		set
		{
			if(value)
				m_FormatMask |= (int)GdiTextFormatFlags.TabStop;
			else
				m_FormatMask &= ~((int)GdiTextFormatFlags.TabStop);
		}
	}
	/// <summary>
	/// An int value out of the DrawTextFormatFlags members which are used to format the drawn text.
	/// </summary>
	public int FormatMask
	{
		get{return m_FormatMask;}
	}
	#endregion

	#region Public Static Fields

	/// <summary>
	/// Contais a deafult GdiTextFormat.
	/// </summary>
	public static NGdiTextFormat Default = new NGdiTextFormat((int)(GdiTextFormatFlags.EndEllipsis|GdiTextFormatFlags.SingleLine));

	#endregion

	#region Private Members
	/// <summary>
	/// Internal so code in this assembly can read or write the mask directly, bypassing the flag
	/// properties. A default-constructed struct has mask 0, which is not the same as the static
	/// Default.
	/// </summary>
	internal int m_FormatMask;

	#endregion
}
#endregion
}
