/*
 * Tells whether an expression node yields a single number or a vector.
 */
namespace Nevron.Chart.Functions
{
	//////////////////////////////////////////////////////////////////
	// ResultType
	//
	public enum ResultType
	{
		Number = 0,
		Vector = 1
	}
}
