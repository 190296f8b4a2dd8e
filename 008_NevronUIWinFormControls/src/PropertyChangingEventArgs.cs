namespace Nevron.UI.WinForm.Controls
{
#if LicenseLevel_Complete
	/// <summary>
	/// Event arguments that are passed when a property of NUIElement is 
	/// about to change.
	/// </summary>
	public class PropertyChangingEventArgs : System.EventArgs
	{
		#region Constructors

		/// <summary>
		/// PropertyChangingEventArgs constructor.
		/// </summary>
		/// <param name="propName">The name of the property that is about to change</param>
		/// <param name="newValue">The new value of the property</param>
		public PropertyChangingEventArgs(string propName, object newValue)
		{
			m_PropertyName = propName;
			m_Cancel = false;
			m_NewValue = newValue;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets a value indicating wether to cancel the property change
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
		/// <summary>
		/// Gets the name of the property that is changing.
		/// </summary>
		public string PropertyName
		{
			get
			{
				return m_PropertyName;
			}
		}

		/// <summary>
		/// Gets or sets the new value of the changing property.
		/// </summary>
		public object NewValue
		{
			get
			{
				return m_NewValue;
			}
			set
			{
				m_NewValue = value;
			}
		}
		#endregion

		#region Fields

		internal string m_PropertyName;
		internal bool m_Cancel;
		internal object m_NewValue;
		#endregion
	}
#endif
}
