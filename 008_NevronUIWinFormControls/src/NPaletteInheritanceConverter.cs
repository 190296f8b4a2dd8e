/*
 * Turns a PaletteInheritance value into display text: All and None get their own names, and any
 * other value becomes a comma-separated list of its set flags. Requests for any target type other
 * than string go to the base TypeConverter.
 */
using System;
using Nevron.UI;
using Nevron.UI.WinForm.Interop;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Converts palette inheritance flags to their text representation.
	/// </summary>
	internal class NPaletteInheritanceConverter : System.ComponentModel.TypeConverter
	{
		public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
		{
			if(destinationType != typeof(string))
				return base.ConvertTo (context, culture, value, destinationType);

			// The value must be a boxed PaletteInheritance, or this unboxing cast throws.
			PaletteInheritance inheritance = (PaletteInheritance)value;
			if(inheritance == PaletteInheritance.All)
				return "All";
			if(inheritance == PaletteInheritance.None)
				return "None";

			// Flags are listed in a fixed order, ColorTable, BlendStyle, UseThemes, so ColorTable
			// plus UseThemes gives "ColorTable, UseThemes". A value other than None with none of
			// these three bits set yields an empty string.
			System.Text.StringBuilder sb = new System.Text.StringBuilder(50);
			bool separate = false;
			 if((inheritance & PaletteInheritance.ColorTable) == PaletteInheritance.ColorTable)
			 {
				sb.Append("ColorTable");
				 separate = true;
			 }
			if((inheritance & PaletteInheritance.BlendStyle) == PaletteInheritance.BlendStyle)
			{
				if(separate)
					sb.Append(", ");
				sb.Append("BlendStyle");
				separate = true;
			}
			if((inheritance & PaletteInheritance.UseThemes) == PaletteInheritance.UseThemes)
			{
				if(separate)
					sb.Append(", ");
				sb.Append("UseThemes");
			}
			return sb.ToString();
		}
	}
}
