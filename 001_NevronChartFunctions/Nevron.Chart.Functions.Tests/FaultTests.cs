using System;
using Nevron.Chart;
using Nevron.Chart.Functions;
using Xunit;

namespace Nevron.Chart.Functions.Tests
{
	// Slips that gave wrong values (the EMA/MMA/TRIX seed is caught in FamilyTests).
	public class FaultTests
	{
		[Fact]
		public void SmoothingStartsAfreshAfterAGap()
		{
			// Seed 1.5 from (1+2)/2; after the gap the new seed is (10+20)/2, then 30*2/3 + 15/3.
			Calc.Equal(new double?[] { null, 1.5, null, null, 15, 25 },
				Calc.Run("EMA(g;2)", Calc.Series("g", 1, 2, null, 10, 20, 30)));
		}

		[Fact]
		public void WholeSeriesDeviationResetsNestedArguments()
		{
			// CUMSUM(a) = 1 3 6 10: mean 5, squares 16+4+1+25 = 46, sample variance 46/3.
			NDataSeries a = Calc.Series("a", 1, 2, 3, 4);
			Calc.Equal(new double?[] { Math.Sqrt(46 / 3.0) }, Calc.Run("STDDEV(ADD(CUMSUM(a);0))", a));
		}

		[Fact]
		public void ChaikinVolatilityWaitsForTheLookback()
		{
			// high-low = 2 3 5 6, unsmoothed (period 1); change against two bars back.
			NDataSeries h = Calc.Series("h", 3, 4, 6, 7), l = Calc.Series("l", 1, 1, 1, 1);
			Calc.Equal(new double?[] { null, null, 150, 100 }, Calc.Run("CHV(h;l;2;1)", h, l));
		}

		[Fact]
		public void CovarianceNestsAsTheKindItGives()
		{
			// CORRELATION(a;c;2) = 1 1 is a vector; COVARIANCE(a;c) = 2.75 is a number (window 2).
			NDataSeries a = Calc.Series("a", 1, 2, 3, 4), c = Calc.Series("c", 2, 4, 5, 9);
			Calc.Equal(new double?[] { null, 1 }, Calc.Run("SMA(CORRELATION(a;c;2);2)", a, c));
			Calc.Equal(new double?[] { null, 1.5, 2.5, 3.5 }, Calc.Run("SMA(a;COVARIANCE(a;c))", a, c));
		}
	}
}
