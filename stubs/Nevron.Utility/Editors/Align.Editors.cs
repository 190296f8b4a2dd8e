// Stand-in for the outside Nevron.Utility alignment enumerations that the text styles use.
namespace Nevron.Utility
{
	public enum HorzAlign
	{
		Near,
		Center,
		Far
	}

	public enum VertAlign
	{
		Top,
		Center,
		Bottom
	}
}
