// Stand-in for the outside Nevron.Utility composite converter. It holds no converters here, so an
// object goes through it as it is.
namespace Nevron.Utility
{
	public partial class NCompositeConverter
	{
		public NCompositeConverter()
		{
		}

		public virtual object Convert(object obj)
		{
			return obj;
		}
	}
}
