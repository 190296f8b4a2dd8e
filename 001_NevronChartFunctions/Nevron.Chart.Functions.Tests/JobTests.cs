/*
 * Tests the full calculator flow: adding named series, setting an expression, and validating or
 * calculating. A series renamed after it was added is matched under its new name on the next call.
 */
using System;
using Nevron.Chart;
using Nevron.Chart.Functions;
using Xunit;

namespace Nevron.Chart.Functions.Tests
{
	public class JobTests
	{
		[Fact]
		public void Calculate_MovingAverageOfASum()
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			calc.Arguments.Add(Calc.Series("close", 1, 2, 3, 4, 5));
			calc.Arguments.Add(Calc.Series("open price", 1, 1, 1, 1, 1));
			// Braces let the expression refer to a name containing a space.
			calc.Expression = "SMA(ADD(close; {open price}); 3)";

			NDataSeries result = calc.Calculate();

			Assert.Equal("Result", result.Name);
			Calc.Equal(new double?[] { null, null, 3, 4, 5 }, Calc.Read(result));
		}

		[Fact]
		public void Validate_ChecksWithoutCalculating()
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			calc.Arguments.Add(Calc.Series("a", 1, 2));
			calc.Expression = "SMA(a; 2)";
			// Validate checks the expression against the arguments without calculating, and throws
			// on the first fault.
			calc.Validate();

			calc.Expression = "SMA(a)";
			NFunctionException e = Assert.Throws<NFunctionException>(() => calc.Validate());
			Assert.Equal("Invalid argument count for function: SimpleMovingAverage", e.Message);
		}

		[Fact]
		public void Arguments_RenamedSeriesIsPickedUp()
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			NDataSeries a = Calc.Series("a", 1, 2, 3);
			calc.Arguments.Add(a);
			calc.Expression = "CUMSUM(price)";
			Assert.Throws<NFunctionException>(() => calc.Validate());

			// Renaming the series that was already added is enough; the next Calculate resolves
			// price without adding it again.
			a.Name = "price";
			Calc.Equal(new double?[] { 1, 3, 6 }, Calc.Read(calc.Calculate()));
		}
	}
}
