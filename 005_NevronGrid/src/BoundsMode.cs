namespace Nevron.Grid
{
	/// <summary>
	/// How GridControl.SetBounds fits the measured table into the given bounds: unscaled, scaled
	/// uniformly and centred, or stretched to fill them.
	/// </summary>
	public enum BoundsMode
	{
		None,
		KeepAspect,
		FitToBounds
	}
}
