// Stand-in for the outside Nevron.Utility value format names used by the formatters' constructors.
namespace Nevron.Utility
{
	public enum NumericValueFormat { Normal, Currency, Scientific, Percent }

	public enum DateTimeValueFormat { ShortDate, LongDate, Time, LongDateTime }
}
