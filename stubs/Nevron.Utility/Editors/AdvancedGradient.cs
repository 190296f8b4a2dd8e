// Stand-in for the outside Nevron.Utility colour helpers the advanced-gradient gallery item (004) writes its
// colours with: a colour as text and back.
using System.Drawing;
using System.Globalization;

namespace Nevron.Utility
{
	public static class NColorUtility
	{
		/// <summary>The colour as eight hex digits, alpha first (AARRGGBB).</summary>
		public static string Color2String(Color color)
		{
			return color.ToArgb().ToString("X8", CultureInfo.InvariantCulture);
		}

		/// <summary>The colour written by Color2String.</summary>
		public static Color String2Color(string text)
		{
			return Color.FromArgb(int.Parse(text, NumberStyles.HexNumber, CultureInfo.InvariantCulture));
		}
	}
}
