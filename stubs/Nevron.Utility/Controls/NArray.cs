// Stand-in for the outside Nevron.Utility array helper, with the members the controls library (008)
// calls.
using System;

namespace Nevron.Utility
{
	public static partial class NArray
	{
		/// <summary>Whether the array holds the item (compared with Equals).</summary>
		public static bool Contains(Array array, object item)
		{
			return array != null && Array.IndexOf(array, item) >= 0;
		}

		/// <summary>A new array of the element type with the array's items and the item after them.</summary>
		public static Array Add(Type elementType, Array array, object item)
		{
			int count = array == null ? 0 : array.Length;
			Array result = Array.CreateInstance(elementType, count + 1);
			if (count != 0)
				Array.Copy(array, result, count);
			result.SetValue(item, count);
			return result;
		}
	}
}
