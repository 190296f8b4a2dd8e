using System.Drawing.Imaging;
using System.Windows.Forms;
using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// This type is responsible for managing animations.
	/// </summary>
	// ----------------------------------------------------------------------
	public class	NAnimator 
	{
		#region Constructors and Finalizer
		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public NAnimator()
		{}
		#endregion
	}
}
