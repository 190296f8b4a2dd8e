/*
 * Carries an update code and an integer value for an event. The code is fixed at construction,
 * while NewValue can be reassigned afterwards.
 */
using Nevron.Utility;

 namespace Nevron.UI
{
	#region NValueUpdateEventArgs
	public class NValueUpdateEventArgs : NEventArgs
	{
		public NValueUpdateEventArgs(ValueUpdateCode code, int newValue)
		{
			m_Code = code;
			m_NewValue = newValue;
		}

		#region Properties
		public ValueUpdateCode Code
		{
			get
			{
				return m_Code;
			}
		}
		public int NewValue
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
		internal int m_NewValue;
		internal ValueUpdateCode m_Code;
		#endregion
	}
	#endregion
}
