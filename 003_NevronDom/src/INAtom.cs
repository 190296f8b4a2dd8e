namespace Nevron.Dom
{
	/// <summary>
	/// An atom of an atomic element (see INAtomicElement.GetAtomAt).
	/// </summary>
	public interface INAtom
	{
	}
}
