/*
 * Outcome codes that ExpressionParser.ParseExpression returns for a full or partial parse.
 */
namespace Nevron.Chart.Functions
{
	//////////////////////////////////////////////////////////////////
	// ParseResult
	//
	internal enum ParseResult
	{
		NoError = 0,
		GoodBreak = 1,
		BadEnd = 2,
		BadBreak = 3,
		Unknown = 4
	}
}
