using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI.WinForm
{
	/// <summary>
	/// Represents the basic implementation of an object, supporting serialization control.
	/// </summary>
	[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
	public class NAttributedObjectImpl : NAttributedObject
	{
		#region Constructors

		/// <summary>
		/// Constructor.
		/// </summary>
		public NAttributedObjectImpl()
		{
		}

		#endregion
	}
}
