// Stand-in for the outside Nevron.Utility system helpers.
namespace Nevron.Utility
{
	public partial class NSystem
	{
		// Equals that accepts null on either side: two nulls are equal, one null is not.
		public static bool SafeEquals(object a, object b)
		{
			if (a == null)
				return b == null;
			return a.Equals(b);
		}
	}
}
