// Stand-in for the outside Nevron.Utility clone options used by the grid (005): the grid asks for a
// deep clone of every field; this stand-in deep-clones every field that is not a [NReferenceField]
// whichever options are given.
namespace Nevron.Utility
{
	public enum CloneOptions
	{
		Default,
		All
	}

	public partial class NReflector
	{
		public static object DeepClone(object obj, CloneOptions fieldOptions, CloneOptions propertyOptions)
		{
			return DeepClone(obj);
		}
	}
}
