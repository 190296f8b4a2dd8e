namespace Nevron.UI.Animation
{
	/// <summary>
	/// An animation that an INAnimator starts, reverts and ends.
	/// </summary>
	public interface INAnimation
	{
	}
}
