namespace Nevron.UI
{
	/// <summary>
	/// The tool tip that an NToolTipTimer shows.
	/// </summary>
	internal class NToolTip
	{
	}
}
