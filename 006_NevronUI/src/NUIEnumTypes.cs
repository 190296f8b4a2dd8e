/*
 * Enumerations for focus-cue display and gripper drawing styles; their values are implicit and
 * count up from zero in declaration order.
 */
namespace Nevron.UI
{
	#region FocusCues
	public enum FocusCues
	{
		/// <summary>
		/// Inherit is 0, the default of any unassigned FocusCues field.
		/// </summary>
		Inherit,
		Yes,
		No
	}
	#endregion

	#region GripperStyle
	public enum GripperStyle
	{
		Automatic,
		Dots,
		DotsRaised,
		DotsSunken,
		Lines,
		LinesRaised,
		LinesSunken,
		Default,
		Visible,
		Dots2,
		Resize,
		TwoPattern,
		ThreePattern,
		FlatLinesWithHighlight,
		FilledLinesWithFlatHighlight,
		FilledLinesWithFilledHighlight,
		FilledOuterDotsClearCenter,
		FilledClearOuterDotsClearCenter,
		FilledClearOuterDotsFilledCenter
	}
	#endregion
}
