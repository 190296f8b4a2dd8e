namespace Nevron.UI
{
	/// <summary>
	/// Objects that allow because of the INCommand interface must conform to this
	/// interface.
	/// </summary>
	public interface INPropertyMaster
	{
		#region Methods
        /// <summary>
        /// Gets the property for the specified key.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        object GetProperty( int key );
        /// <summary>
        /// Sets the property for the specified key.
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        void SetProperty(int key, object value);
		#endregion		
	}
}
