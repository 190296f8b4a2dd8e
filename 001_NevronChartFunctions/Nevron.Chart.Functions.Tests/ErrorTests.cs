/*
 * Tests that NFunctionCalculator refuses bad expressions and bad argument names by throwing
 * NFunctionException with an exact message. Expression errors appear only when Calculate runs,
 * while a bad or duplicate name is refused as soon as the series is added. Messages name the
 * function by its class name, such as SimpleMovingAverage or AddFunction, not by its keyword.
 */
using System;
using Nevron.Chart;
using Nevron.Chart.Functions;
using Xunit;

namespace Nevron.Chart.Functions.Tests
{
	public class ErrorTests
	{
		[Theory]
		[InlineData("SMA(a;", "Syntax error in function expression")]
		[InlineData("ADD(a;)", "Syntax error in function expression")]
		[InlineData("ADD(a;1.)", "Syntax error in function expression")]
		[InlineData("sma(a;2)", "Invalid Function Name: sma")]
		[InlineData("SMA(b;2)", "Invalid argument name: b")]
		[InlineData("SMA(a;a)", "Invalid argument for function: SimpleMovingAverage")]
		[InlineData("ADD(a)", "Invalid argument count for function: AddFunction")]
		public void BadExpressionsAreRefused(string expression, string message)
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			calc.Arguments.Add(Calc.Series("a", 1, 2, 3));
			calc.Expression = expression;
			// Assigning the expression must not throw; the test expects the error to come only
			// from Calculate.
			Assert.Equal(message, Assert.Throws<NFunctionException>(() => calc.Calculate()).Message);
		}

		/// <summary>
		/// The empty name, names with braces and the name a, which is already taken, are each
		/// refused at Add.
		/// </summary>
		[Theory]
		[InlineData("", "Invalid argument name: ")]
		[InlineData("{a}", "Invalid argument name: {a}")]
		[InlineData("x}", "Invalid argument name: x}")]
		[InlineData("a", "Duplicate argument name: a")]
		public void BadSeriesNamesAreRefused(string name, string message)
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			calc.Arguments.Add(Calc.Series("a", 1));
			Assert.Equal(message, Assert.Throws<NFunctionException>(() => calc.Arguments.Add(Calc.Series(name, 2))).Message);
			// A refused Add leaves the collection unchanged, still holding only series a.
			Assert.Equal(1, calc.Arguments.Count);
		}

		[Fact]
		public void RenameToATakenNameIsRefused()
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			NDataSeries b = Calc.Series("b", 2);
			calc.Arguments.Add(Calc.Series("a", 1));
			calc.Arguments.Add(b);
			calc.Expression = "ABS(a)";
			// Renaming b after it was added is not refused at this point; the clash is found at
			// Calculate, even though the expression uses only a.
			b.Name = "a";
			Assert.Equal("Duplicate argument name: a", Assert.Throws<NFunctionException>(() => calc.Calculate()).Message);
		}

		[Fact]
		public void EmptyExpressionGivesNoResult()
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			calc.Expression = "";
			// An empty expression with no arguments returns null rather than throwing.
			Assert.Null(calc.Calculate());
		}
	}
}
