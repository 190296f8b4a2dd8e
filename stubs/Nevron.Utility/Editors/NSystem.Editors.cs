// Stand-in for the outside Nevron.Utility enum helpers that the stroke editor (004) fills its lists with:
// an enum value from its name, and the name of a value.
using System;

namespace Nevron.Utility
{
	public partial class NSystem
	{
		public static object EnumStringToValue(Type enumType, string name)
		{
			return Enum.Parse(enumType, name);
		}

		public static string EnumValueToString(Type enumType, int value)
		{
			return Enum.GetName(enumType, Enum.ToObject(enumType, value));
		}
	}
}
