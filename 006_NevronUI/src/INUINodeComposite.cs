using Nevron.Dom;

namespace Nevron.UI
{
	/// <summary>
	/// A UI node container whose children can be added and removed.
	/// </summary>
	public interface INUINodeComposite : INUINodeContainer, INNodeComposite
	{
	}
}
