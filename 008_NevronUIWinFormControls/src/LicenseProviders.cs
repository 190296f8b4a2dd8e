using System;
using System.ComponentModel;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Licence provider the controls name in their [LicenseProvider] attribute. No licence can be
	/// had here: every request is refused, so LicenseManager.IsValid answers false for the control
	/// and NUIManager.ValidateLicense goes on to its suite-level check and trial warning.
	/// </summary>
	public class NLicenseProvider : LicenseProvider
	{
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			return null;
		}
	}

	public class NUILicenseProvider : NLicenseProvider { }
	public class NUIRunTimeLicenseProvider : NLicenseProvider { }
	public class DecoratorLicenseProvider : NLicenseProvider { }
	public class NControlLicenseProvider : NLicenseProvider { }
	public class NControlLP : NLicenseProvider { }
	public class NCommandParentLicenseProvider : NLicenseProvider { }
	public class NCommandBarsManagerLicenseProvider : NLicenseProvider { }
	public class CommandBarsLicenseProvider : NLicenseProvider { }
	public class NPayPerDevLicenseProvider : NLicenseProvider { }
	public class IDCLicenseProvider : NLicenseProvider { }
	public class l11IIIII : NLicenseProvider { }
}
