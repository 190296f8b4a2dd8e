using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Holds a rectangle together with the mode it is used in.
	/// </summary>
	internal class NModeRectangle
	{
		#region Fields
		internal Rectangle m_Rect;
		internal RectangleMode m_Mode;
		#endregion

		#region Constructor
		/// <summary>
		/// Creates a new instance with the specified rectangle and mode
		/// </summary>
		internal NModeRectangle(Rectangle r, RectangleMode mode)
		{
			// Keeps the rectangle and the mode it is used in together in one object.
			this.m_Rect = r;
			this.m_Mode = mode;
		}
		#endregion
	}
}
