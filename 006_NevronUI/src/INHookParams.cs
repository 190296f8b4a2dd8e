namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NHookParams.
	/// </summary>
	public interface INHookParams
	{
		#region Properties
		/// <summary>
		/// Gets or sets the return value associated with the hook.
		/// This value must be non zero if the hook processed the event
		/// and zero otherwise.
		/// </summary>
		object ReturnValue
		{
			// This must be non-zero when the hook handled the event and zero otherwise. Callers
			// treat zero as "not processed".
			get;
			set;
		}
		/// <summary>
		/// Gets an array of all the parameters that must be passed to
		/// Win32 API CallNextHook method.
		/// </summary>
		object[] Params
		{
			// These are forwarded unchanged to the next hook in the chain, so their order must be
			// kept.
			get;
		}
		#endregion
	}
}
