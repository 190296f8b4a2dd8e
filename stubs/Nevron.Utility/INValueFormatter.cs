// Stand-in for the outside Nevron.Utility formatter contract (implemented by Nevron.Dom.NValueFormatter,
// consumed by the chart stand-in's data series).
namespace Nevron.Utility
{
	public interface INValueFormatter
	{
		string FormatValue(object value);
	}
}
