/*
 * Carries a proposed DockStyle edge for a cancelable change: handlers can read or replace
 * NewDockEdge and set the inherited Cancel flag.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Summary description for DockEdgeChangingEventArgs.
	/// </summary>
	public class DockEdgeChangingEventArgs : CancelEventArgs
	{
		#region Constructors

		public DockEdgeChangingEventArgs(DockStyle newEdge)
		{
			EdgeValue = newEdge;
		}
		#endregion
		#region Properties


		public DockStyle NewDockEdge
		{
			get
			{
				return this.EdgeValue;
			}
			set
			{
				this.EdgeValue = value;
			}
		}
		#endregion
		#region Fields


		/// <summary>
		/// Internal, so assembly code can reach the edge directly; NewDockEdge reads and writes
		/// this same value.
		/// </summary>
		internal DockStyle EdgeValue;
		#endregion
	}
}
