using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NDockStyleLayoutEngine.
	/// </summary>
	public class NDockStyleLayoutEngine : NLayoutEngine
	{
		#region Construction

		/// <summary>
		/// Default constructor
		/// </summary>
		public NDockStyleLayoutEngine()
		{
		}

		#endregion
	}
}
