namespace Nevron.UI.WinForm
{
	/// <summary>
	/// Provides a mechanism to load assemblies. 
	/// Its main purpose is to force the Windows Forms engine reference and load this assembly. 
	/// </summary>
	public class NUIWinFormLoadAssemblyType
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		public NUIWinFormLoadAssemblyType()
		{
		}
	}
}
