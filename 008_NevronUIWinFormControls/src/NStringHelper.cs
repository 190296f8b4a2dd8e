namespace Nevron.UI.WinForm.Controls
{
	public class NStringHelper
	{
		#region Construction/Destruction
		/// <summary>
		/// Private default constructor.
		/// </summary>
		private NStringHelper()
		{
		}
		#endregion

		#region Methods
		/// <summary>
		/// Insert spaces before uppers.
		/// </summary>
		public static string InsertSpacesBeforeUppers(string text)
		{
			// "BackColor" becomes "Back Color". A leading capital gets no space, and consecutive
			// capitals each get one, so "ID" becomes "I D".
			char[] chars = text.ToCharArray();

			int charCount = chars.Length;

			int count = 0;
			for(int i = 0; i < charCount; i++)
			{
				// Insert a space before the upper
				if(i != 0 && char.IsUpper(chars[i]))
				{
					// count shifts later inserts past the spaces already added.
					text = text.Insert(i + count, " ");
					count ++;
				}
			}

			return text;
		}
		#endregion
	}
}
