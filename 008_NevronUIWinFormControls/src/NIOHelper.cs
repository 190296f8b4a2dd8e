using System;
using System.IO;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Provides helper methods for UI components
	/// </summary>
	public class NIOHelper
	{
		#region Constructors and Disposer
		// Private constructor
		private NIOHelper()
		{
		}
		#endregion

		#region IO Routines
		public static string GetTextFileContent(string filePath)
		{
			// A missing file gives null rather than an exception; so does any read error below.
			if (!File.Exists(filePath))
				return null;

			StreamReader reader = null;
			try
			{
				// create a full path with the file name
				string fullPath = Path.GetFullPath(filePath);

				// open the file
				reader = new StreamReader (fullPath);

				// read it completely
				string content = reader.ReadToEnd ();

				// close the reader
				reader.Close ();

				return content;
			}
			catch (Exception)
			{
				// On failure the reader is closed if it was opened, and null is returned in place
				// of partial content.
				if (reader != null)
					reader.Close ();
			
				return null;
			}
		}
		#endregion
	}
}
