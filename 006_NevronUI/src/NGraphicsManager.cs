namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// This class provides the global graphics options.
	/// </summary>
	// ----------------------------------------------------------------------
	public sealed class NGraphicsManager
	{
		#region Constructors And Finalizer
		// ------------------------------------------------------------------
		/// <summary>
		/// Private constructor to prevent instances of this type.
		/// </summary>
		/// <remarks>
		/// This type contains only static members.
		/// </remarks>
		// ------------------------------------------------------------------
		private NGraphicsManager()
		{}
		#endregion

		#region Public Static Data
		// ------------------------------------------------------------------
		/// <summary>
		/// Global options for graphics
		/// </summary>
		// ------------------------------------------------------------------
		public static readonly NGraphicsOptions GraphicsOptions = new NGraphicsOptions();
		#endregion
	}
}
