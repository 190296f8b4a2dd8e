using System;

namespace Nevron.UI.WinForm.Controls
{
#if LicenseLevel_Complete

	/// <summary>
	/// An event arguments class used when NBand based events are to be thrown
	/// </summary>
	public class NBandEventArgs : EventArgs
	{
		#region Constructors

		/// <summary>
		/// NBandEventArgs constructor.
		/// </summary>
		/// <param name="band">The band raising the event.</param>
		public NBandEventArgs(NBand band)
		{
			m_Band = band;
		}

		#endregion

		#region PublicProperties

		/// <summary>
		/// Returns the band affected by the event.
		/// </summary>
		public NBand Band
		{
			get
			{
				return m_Band;
			}
		}

		#endregion

		#region Fields

		internal NBand m_Band;

		#endregion
	}

	/// <summary>
	/// An event arguments class used when NBand based events which can be canceled are 
	/// to be thrown 
	/// </summary>
	public class NBandCancelEventArgs : NBandEventArgs
	{
		#region Constructors

		/// <summary>
		/// NBandCancelEventArgs constructor.
		/// </summary>
		/// <param name="band">The band raising the event.</param>
		public NBandCancelEventArgs(NBand band)
			: 
			base(band)
		{
		}

		#endregion

		#region PublicProperties

		/// <summary>
		/// Gets or sets a boolean value indicating if the event must be canceled.
		/// </summary>
		public bool Cancel
		{
			get
			{
				return m_Cancel;
			}
			set
			{
				m_Cancel = value;
			}
		}

		#endregion

		#region Fields

		internal bool m_Cancel;

		#endregion
	}

#endif
}
