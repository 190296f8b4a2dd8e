namespace Nevron.Dom
{
	/// <summary>
	/// An element container whose children can be inserted and removed (the element form of
	/// INNodeComposite). The history's insert and remove operations act on it.
	/// </summary>
	public interface INElementComposite : INElementContainer, INNodeComposite
	{
	}
}
