using System.Windows.Forms;

namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// This component is used manage captures and focusing of element.
	/// </summary>
	// ----------------------------------------------------------------------
	public sealed class NElementManager
	{
		#region Private Construction
		private NElementManager()
		{
		}
		#endregion

		#region Properties
		// ------------------------------------------------------------------
		/// <summary>
		/// Gets the current KeyboardInput element with logical keyboard focus.
		/// </summary>
		// ------------------------------------------------------------------
		public static INKeyboardInputElement FocusedElement
		{
			get
			{
				// Null when no element holds the logical keyboard focus.
				return m_FocusedElement;
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Gets the current MouseInput element with logical mouse capture.
		/// </summary>
		// ------------------------------------------------------------------
		public static INMouseInputElement CaptureElement
		{
			get
			{
				// Null when no element holds the logical mouse capture.
				return m_CaptureElement;
			}
		}
		#endregion

		#region Data
		/// <summary>
		/// These fields are static and internal; code in the assembly sets them, and the properties
		/// only expose them for reading.
		/// </summary>
		internal static INKeyboardInputElement	m_FocusedElement;
		internal static INMouseInputElement		m_CaptureElement;
		#endregion
	}
}
