using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm
{
	/// <summary>
	/// Wraps an object that supports sticky behavior.
	/// </summary>
	public interface INStickyObjectWrapper
	{
		/// <summary>
		/// Returns the bounds of the encapsulated object
		/// </summary>
		Rectangle Bounds
		{
			// Returns the bounds given to the last successful Wrap call.
			get;
		}

		/// <summary>
		/// Determines the 'stick' behavior of the sticky object
		/// </summary>
		NStickyOptions StickyOptions
		{
			get;
			// Implementations read these options to decide whether moves, resizes or both are
			// subject to sticking.
			set;
		}

		/// <summary>
		/// Called when a new object is about to be wrapped
		/// </summary>
		/// <param name="bounds">The new bounds of the object</param>
		/// <param name="instance">The new object to be wrapped</param>
		/// <returns>True if the operation is successful, false otherwise</returns>
		bool Wrap( Rectangle bounds, object instance );
		
		/// <summary>
		/// Returns the wrapped object
		/// </summary>
		object Instance
		{
			// This is the object that was passed to Wrap, or null if nothing has been wrapped yet.
			get;
		}
	}
	
	/// <summary>
	/// Sticky hint for the next mouse move
	/// </summary>
	public enum StickHint
	{
		/// <summary>
		/// No sticky operation is performed
		/// </summary>
		None,
	
		/// <summary>
		/// The next mouse move will perform move sticky operations
		/// </summary>
		Move,
	
		/// <summary>
		/// The next mouse move will perform resize sticky operations
		/// </summary>
		Size
	
	}
}
