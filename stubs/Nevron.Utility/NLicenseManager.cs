// Stand-in for the outside licence types of Nevron.Utility. It holds no key and grants nothing:
// every product answers "not licensed", so the library code's own licence checks stay in force.
namespace Nevron.Utility
{
	public enum PlatformType { Undefined, All, Win32 }

	public enum EditionType { Trial, Designer, Standard, Professional, Enterprise, Premium, Pro, Full, Free, LargeBusiness, DevelopmentLicense }

	public partial class NPermission
	{
		public EditionType EditionType { get { return EditionType.Trial; } }
	}

	public partial class NProduct
	{
		readonly NPermission[] m_Permissions = { new NPermission() };

		public bool LicensedMode { get { return false; } }
		public bool DependentLicensedMode { get { return false; } }
		public bool EvaluationMode { get { return true; } }
		public NPermission[] Permissions { get { return m_Permissions; } }

		// No licence can be had here: the request is refused and the product stays unlicensed.
		public void RequestTypeInstantiationPermission(System.Type type, PlatformType platform, EditionType edition)
		{
		}
	}

	public partial class NLicenseManager
	{
		public static readonly NLicenseManager Instance = new NLicenseManager();

		public readonly NProduct Chart = new NProduct();
		public readonly NProduct GenericProduct = new NProduct();
		public readonly NProduct UserInterface = new NProduct();
		public readonly NProduct Diagram = new NProduct();
	}
}
