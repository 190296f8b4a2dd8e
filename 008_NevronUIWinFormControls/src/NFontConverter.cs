using System;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Converts fonts to and from their string representation.
	/// </summary>
	public sealed class NFontConverter
	{
		private NFontConverter()
		{
		}	

		/// <summary>
		/// Converts the specified font to a string.
		/// </summary>
		/// <param name="font">The font to convert.</param>
		/// <returns>The name, size, style and unit of the font, separated by semicolons.</returns>
		public static string ConvertToString(Font font)
		{
			// For example "Arial;8.25;Bold;Point"; the size is written in the current culture, and
			// FromString parses it the same way.
			string retString = font.Name + ";";
			retString        += font.Size + ";";
			retString        += font.Style + ";";
			retString        += font.Unit;

			return retString;
		}

		/// <summary>
		/// Creates a font from its string representation, or returns null if it cannot be parsed.
		/// </summary>
		public static Font FromString(string s)
		{
			Font font;

			try
			{
				// A missing field, a bad number or an unknown enum name gives null rather than an
				// exception; extra fields are ignored.
				string []params1 = s.Split( ';') ;

				string name = params1[0];
				float size  = (float)(float.Parse(params1[1]));

				FontStyle style   = (FontStyle)Enum.Parse( typeof(FontStyle), params1[2]);
				GraphicsUnit unit = (GraphicsUnit)Enum.Parse(typeof(GraphicsUnit), params1[3]);

				font = new Font( name, size, style, unit);
			}
			catch
			{
				font = null;
			}

			return font;
		}
	}
}
