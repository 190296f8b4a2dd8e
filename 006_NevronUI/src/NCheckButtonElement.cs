using System.Windows.Forms;
using System.Drawing.Drawing2D;

using Nevron.Dom;


namespace Nevron.UI
{
	/// <summary>
	/// Check button element
	/// </summary>
	public class NCheckButtonElement : NCheckButtonBaseElement
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public NCheckButtonElement() 
		{
		}
	}
}
