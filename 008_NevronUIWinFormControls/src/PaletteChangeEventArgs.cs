using System;

namespace Nevron.UI.WinForm.Controls
{
	#region PaletteChangeEventArgs
	/// <summary>
	/// Extended EventArgs used when a palette is changed
	/// </summary>
	public class PaletteChangeEventArgs : System.EventArgs
	{
		#region Constructors

		/// <summary>
		/// Constructs a new EventArgs
		/// </summary>
		/// <param name="change">Enumeration defining the change</param>
		public PaletteChangeEventArgs(PaletteChange change)
		{
			// Holds only the kind of change, so handlers must read the palette itself for the new
			// values.
			m_Change = change;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the palette change type
		/// </summary>
		public PaletteChange Change
		{
			get
			{
				return m_Change;
			}
		}
		#endregion

		#region Fields

		private PaletteChange m_Change;
		#endregion
	}
	#endregion

}
