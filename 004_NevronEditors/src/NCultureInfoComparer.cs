/*
 * Orders CultureInfo objects by their DisplayName under the current culture's string-sort rules,
 * with nulls placed before every non-null culture.
 */
using System.Collections;
using System.Globalization;


namespace Nevron.Editors
{
	#region CompareCultureInfo
	internal class NCultureInfoComparer : IComparer
	{
		public int Compare(object item1, object item2)
		{
			if (item1 == null)
			{
				if (item2 == null)
				{
					return 0;
				}
				else
				{
					return -1;
				}
			}
			if (item2 == null)
			{
				return 1;
			}

			// Non-null items are cast directly, so both arguments must be CultureInfo instances.
			string str1 = ((CultureInfo)item1).DisplayName;
			string str2 = ((CultureInfo)item2).DisplayName;

			return CultureInfo.CurrentCulture.CompareInfo.Compare(str1, str2, CompareOptions.StringSort);
		}
	}
	#endregion
}
