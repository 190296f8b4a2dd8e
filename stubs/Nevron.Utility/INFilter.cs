// Stand-in for the outside Nevron.Utility filter contract and its pass-all filter.
namespace Nevron.Utility
{
	public interface INFilter
	{
		bool Filter(object obj);
	}

	public partial class NTrueFilter : INFilter
	{
		public NTrueFilter()
		{
		}

		public bool Filter(object obj)
		{
			return true;
		}
	}
}
