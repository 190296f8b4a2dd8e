using System;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NEnvironment.
	/// </summary>
	public sealed class NEnvironment
	{
		#region Static Properties

		/// <summary>
		/// Gets a value indicating whether the operating
		/// system is windows 2000 or later.
		/// </summary>
		/// <returns>true if the current operating system is
		/// Windows 2000 or later; otherwise, false.</returns>
		public static Boolean IsWin2KOrLater
		{
			get
			{
				OperatingSystem os = Environment.OSVersion;
				// Win32NT with a major version of 5 or more counts; 5 is Windows 2000. Any other
				// platform returns false.
				if(os.Platform == PlatformID.Win32NT)
				{
					Version v = os.Version;
					if(v.Major>=5)
						return true;
				}
				return false;
			}
		}

		#endregion
	}
}
