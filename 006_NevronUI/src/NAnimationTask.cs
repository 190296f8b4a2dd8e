namespace Nevron.UI
{
	/// <summary>
	/// Base of the tasks an NAnimation holds as its children.
	/// </summary>
	public abstract class NAnimationTask : NUINode
	{
	}
}
