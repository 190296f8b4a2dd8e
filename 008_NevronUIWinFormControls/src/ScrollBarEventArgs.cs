namespace Nevron.UI.WinForm.Controls
{
#if LicenseLevel_Complete
	/// <summary>
	/// An event arguments class used when the value of a scroll bar changes
	/// </summary>
	public class ScrollBarEventArgs : System.EventArgs
	{
		#region Constructors

		public ScrollBarEventArgs(NScrollBar bar, int oldValue)
		{
			m_Bar = bar;
			m_OldValue = oldValue;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the scrollbar whose value has changed
		/// </summary>
		public NScrollBar ScrollBar
		{
			get
			{
				return m_Bar;
			}
		}
		/// <summary>
		/// Gets the old value of the scrollbar
		/// </summary>
		public int OldValue
		{
			get
			{
				return m_OldValue;
			}
		}

		#endregion

		#region Fields

		internal NScrollBar m_Bar;
		internal int m_OldValue;
		#endregion
	}
#endif
}
