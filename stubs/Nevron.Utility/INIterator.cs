// Stand-in for the outside Nevron.Utility iterator contract: MoveNext returns the next object, or null at the end.
namespace Nevron.Utility
{
	public interface INIterator
	{
		object RootObject { get; set; }
		void Reset();
		object MoveNext();
	}
}
