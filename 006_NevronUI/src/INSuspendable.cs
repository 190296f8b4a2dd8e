namespace Nevron.UI
{
	/// <summary>
	/// The presence of this interface means the class can be suspended.
	/// </summary>
	public interface INSuspendable
	{
		#region Methods
		/// <summary>
		/// Suspends the event handling by the instance.
		/// </summary>
		void Suspend();
		/// <summary>
		/// Resumes the event handling by the instance.
		/// </summary>
		void Resume();
		/// <summary>
		/// Resumes the event handling by the instance.
		/// </summary>
		/// <param name="update"></param>
		void Resume(bool update);
		#endregion		
		
		#region Properties
		/// <summary>
		/// Gets a value indicating whether the instance is suspended.
		/// The method SHOULD retrun false if the suspended instance has no living suspensions.
		/// </summary>
		bool IsSuspended
		{
			// This should return false once every Suspend call has been matched by a Resume.
			get;
		}
		#endregion
	}
}
