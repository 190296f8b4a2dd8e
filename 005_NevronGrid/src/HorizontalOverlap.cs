/*
 * Per-axis overlap kinds that NRange.CompareColumns and CompareRows return to choose how Substract
 * splits a rectangle.
 */
using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	#region Internal Enums
	enum HorizontalOverlap
	{
		Left = 0,
		Middle,
		Right,
		/// <summary>
		/// Also returned as the fallback when no other overlap test succeeds.
		/// </summary>
		Match,
	};

	enum VerticalOverlap
	{
		Top = 0,
		Middle,
		Bottom,
		Match,
	};
	#endregion
}
