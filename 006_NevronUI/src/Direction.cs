/*
 * Defines direction values: Unknown is zero and the rest are distinct powers of two.
 */
using Nevron.Utility;
namespace Nevron.UI
{
	#region Enumarations
	#region Direction
	/// <summary>
	/// Specifies direction.
	/// </summary>
	public enum Direction
	{
		Unknown = 0,
		Left = 1,
		Right = 2,
		Top = 4,
		Bottom = 8,
	}
	#endregion
	#endregion
}
