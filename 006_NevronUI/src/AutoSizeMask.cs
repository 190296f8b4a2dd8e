namespace Nevron.UI
{
	#region Enums
	/// <summary>
	/// An enumeration, which specifies the automatic size calculation mode for NUIElement.
	/// </summary>
	public enum AutoSizeMask
	{
		/// <summary>
		/// The element keeps its bounds unchanged.
		/// </summary>
		None = 0,

		/// <summary>
		/// The element will re-calculate its width when changes within it occur.
		/// </summary>
		Width = 1,

		/// <summary>
		/// The element will re-calculate its height when changes within it occur.
		/// </summary>
		Height = 2,

		/// <summary>
		/// The element will re-calculate its size when changes within it occur.
		/// </summary>
		Both = 3
	}
	#endregion
}
