// Stand-in for the outside Nevron.Utility string helpers.
namespace Nevron.Utility
{
	public partial class NStringHelpers
	{
		// Turns a type name into a display name: "Nevron.Dom.NFooBar" gives "Foo Bar". The namespace
		// (and an outer class) is dropped unless keepNamespace, the leading "N" of the class name unless
		// keepPrefix; words are split where a capital letter follows a small one.
		public static string TypeNameToName(string typeName, bool keepPrefix, bool keepNamespace)
		{
			string name = typeName;
			if (!keepNamespace)
				name = name.Substring(name.LastIndexOfAny(new char[] { '.', '+' }) + 1);

			int start = name.LastIndexOfAny(new char[] { '.', '+' }) + 1;
			if (!keepPrefix && name.Length > start + 1 && name[start] == 'N' && char.IsUpper(name[start + 1]))
				name = name.Remove(start, 1);

			System.Text.StringBuilder sb = new System.Text.StringBuilder(name.Length + 8);
			for (int i = 0; i < name.Length; i++)
			{
				if (i > 0 && char.IsUpper(name[i]) && char.IsLower(name[i - 1]))
					sb.Append(' ');
				sb.Append(name[i]);
			}
			return sb.ToString();
		}
	}
}
