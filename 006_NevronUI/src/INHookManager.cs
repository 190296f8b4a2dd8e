namespace Nevron.UI
{
	/// <summary>
	/// Summary description for INHookManager.
	/// </summary>
	public interface INHookManager
	{
		#region Methods
		/// <summary>
		/// Installs one or more hook procedures in the hook chain.
		/// </summary>
		/// <param name="mask"></param>
		void InstallHook(NHookMask mask);
		/// <summary>
		/// Removes one or more hook procedures from the hook chain.
		/// </summary>
		/// <param name="mask"></param>
		void RemoveHook(NHookMask mask);
		/// <summary>
		/// Removes all installed hooks.
		/// </summary>
		void ClearAllHooks();
		/// <summary>
		/// Blocks until EndModalMessageLoop() is not called.
		/// </summary>
		void BeginModalMessageLoop();
		/// <summary>
		/// Interrupts the message loop started with BeginModalMessageLoop() or newer.
		/// </summary>
		void EndModalMessageLoop();
		/// <summary>
		/// Adds a message filter at the specified index.
		/// </summary>
		/// <param name="filter"></param>
		/// <param name="index"></param>
		void AddMessageFilter(INMessageFilter filter, int index);
		/// <summary>
		/// Removes a message filter.
		/// </summary>
		void RemoveMessageFilter(INMessageFilter filter);
		#endregion

		#region Properties
		/// <summary>
		/// Returns an array of the filters, the first element is the message filter at index 0.
		/// </summary>
		INMessageFilter[] Filters
		{
			// Index 0 is the first filter, in the same order as the index given to
			// AddMessageFilter.
			get;
		}
		#endregion
	}
}
