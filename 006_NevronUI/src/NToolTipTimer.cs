/*
 * Extends the Windows Forms Timer with a link to an NToolTip, for use inside this assembly only.
 */
using System.Windows.Forms;
using System.Security.Permissions;

namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// This is a tooltip timer.
	/// </summary>
	// ----------------------------------------------------------------------
	internal class NToolTipTimer : Timer
	{
		#region  Internal Data
		/// <summary>
		/// The constructor leaves this null.
		/// </summary>
		internal		NToolTip	m_ToolTip;
		#endregion

		#region Constructors
		internal	NToolTipTimer()
		{}
		#endregion
	}
}
