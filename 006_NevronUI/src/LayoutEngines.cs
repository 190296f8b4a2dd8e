namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// This class contains static instances of the default layout engines.
	/// </summary>
	// ----------------------------------------------------------------------
	public sealed class LayoutEngines
	{
		#region Constructors and Finalizer

		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public LayoutEngines()
		{}

		#endregion

		#region Public Static Data

		// ------------------------------------------------------------------
		/// <summary>
		/// Orientation layout engine. This engine arranges its children to a
		/// horizontal or a vertical line.
		/// </summary>
		// ------------------------------------------------------------------
		public static readonly INLayoutEngine OrientationLayoutEngine = new NOrientationLayoutEngine();

		// ------------------------------------------------------------------
		/// <summary>
		/// This is a specialized layout manager to use with the NUIContainer.
		/// </summary>
		// ------------------------------------------------------------------
		public static readonly NStackLayoutEngine StackLayoutEngine
			= new NStackLayoutEngine();

		#endregion
	}
}
