/*
 * Checks each keyword against values traced from small series. A trailing size argument on SUM,
 * AVERAGE, MIN, MAX and MEDIAN splits the input into separate blocks, one output per block, so
 * AVERAGE(v;4) leaves two values unused. Moving averages and indicators give one output per input,
 * empty until their window fills.
 */
using System;
using Nevron.Chart;
using Nevron.Chart.Functions;
using Xunit;

namespace Nevron.Chart.Functions.Tests
{
	// Values worked out by hand for each keyword family.
	public class FamilyTests
	{
		/// <summary>
		/// Each call goes through Calc.Run, which builds a new calculator, so no state carries
		/// between checks.
		/// </summary>
		static void Check(string expression, double?[] expected, params NDataSeries[] args)
		{
			Calc.Equal(expected, Calc.Run(expression, args));
		}

		[Fact]
		public void Arithmetic()
		{
			NDataSeries a = Calc.Series("a", 1, 2, 3, 4), b = Calc.Series("b", 2, 4, 0, -1);
			// ADD takes any number of terms: 1+2+1 = 4 and 3+0+1 = 4.
			Check("ADD(a;b;1)", new double?[] { 4, 7, 4, 4 }, a, b);
			Check("SUB(a;b)", new double?[] { -1, -2, 3, 5 }, a, b);
			Check("MUL(a;b)", new double?[] { 2, 8, 0, -4 }, a, b);
			// Dividing by the zero in b gives an empty point, not infinity.
			Check("DIV(a;b)", new double?[] { 0.5, 0.5, null, -4 }, a, b);
			Check("POW(a;2)", new double?[] { 1, 4, 9, 16 }, a, b);
			// The square root of -1 gives an empty point, while the root of 0 is 0.
			Check("POW(b;0.5)", new double?[] { Math.Sqrt(2), 2, 0, null }, a, b);
			Check("ABS(b)", new double?[] { 2, 4, 0, 1 }, a, b);
			// Constants alone give a single value, 2 - (-0.5) = 2.5; a leading-dot literal is
			// accepted, but a trailing dot is refused in ErrorTests.
			Check("SUB(2;-.5)", new double?[] { 2.5 }, a);
		}

		[Fact]
		public void AggregatesAndBlocks()
		{
			NDataSeries v = Calc.Series("v", 4, 1, 3, 2, 6, 5), w = Calc.Series("w", 3, 3, 3, 3, 3, 3);
			Check("SUM(v)", new double?[] { 21 }, v);
			// The blocks are (4,1), (3,2) and (6,5), giving 5, 5 and 11.
			Check("SUM(v;2)", new double?[] { 5, 5, 11 }, v);
			Check("AVERAGE(v)", new double?[] { 3.5 }, v);
			Check("AVERAGE(v;4)", new double?[] { 2.5 }, v);
			Check("COUNT(v)", new double?[] { 6 }, v);
			Check("MIN(v)", new double?[] { 1 }, v);
			Check("MIN(v;3)", new double?[] { 1, 2 }, v);
			Check("MAX(v;3)", new double?[] { 4, 6 }, v);
			Check("MEDIAN(v)", new double?[] { 3.5 }, v);
			// Sorted 1 to 6 gives (3+4)/2 = 3.5; the blocks (4,1,3) and (2,6,5) give 3 and 5.
			Check("MEDIAN(v;3)", new double?[] { 3, 5 }, v);
			Check("HIGH(v;w)", new double?[] { 4, 3, 3, 3, 6, 5 }, v, w);
			Check("LOW(v;w)", new double?[] { 3, 1, 3, 2, 3, 3 }, v, w);
			Check("CUMSUM(v)", new double?[] { 4, 5, 8, 10, 16, 21 }, v);
		}

		[Fact]
		public void MovingAverages()
		{
			NDataSeries a = Calc.Series("a", 1, 2, 3, 4, 5);
			Check("SMA(a;3)", new double?[] { null, null, 2, 3, 4 }, a);
			Check("WMA(a;3)", new double?[] { null, null, 14 / 6.0, 20 / 6.0, 26 / 6.0 }, a);
			// EMA and MMA start from the simple average of the first n values, then weigh in 2/(n+1) or 1/n.
			Check("EMA(a;3)", new double?[] { null, null, 2, 3, 4 }, a);
			// Seed (1+2+3)/3 = 2, then 4/3 + 2*2/3 = 8/3, then 5/3 + (8/3)*2/3 = 31/9.
			Check("MMA(a;3)", new double?[] { null, null, 2, 8 / 3.0, 31 / 9.0 }, a);
			// EXPAVG blends each value with the previous result: 1, 0.5*2 + 0.5*1, 0.5*3 + 0.5*1.5, ...
			Check("EXPAVG(a;0.5)", new double?[] { 1, 1.5, 2.25, 3.125, 4.0625 }, a);
		}

		[Fact]
		public void PriceMomentumAndVolumeIndicators()
		{
			NDataSeries a = Calc.Series("a", 1, 2, 3, 4, 5, 6);
			// Change against two bars back: (3-1)/1 = 200%, then (6-4)/4 = 50%.
			Check("ROC(a;2)", new double?[] { null, null, 200, 100, 200 / 3.0, 50 }, a);
			Check("MOMENTUM(a;3)", new double?[] { null, null, 2, 2, 2, 2 }, a);
			// The ratio to the previous value times 100: 3/2 gives 150.
			Check("MOMENTUMDIV(a;2)", new double?[] { null, 200, 150, 400 / 3.0, 125, 120 }, a);
			double sd = Math.Sqrt(2 / 3.0);
			// The window 1,2,3 has mean 2 and population variance (1+0+1)/3, and the band is two
			// deviations above.
			Check("BOLLINGER(a;3;2)", new double?[] { null, null, 2 + 2 * sd, 3 + 2 * sd, 4 + 2 * sd, 5 + 2 * sd }, a);
			Check("ENV(a;3;10)", new double?[] { null, null, 2.2, 3.3, 4.4, 5.5 }, a);
			// Triple EMA (n=2) of a: 2.5 at bar 3, 3.5, 4.5; TRIX is the relative change.
			Check("TRIX(a;2)", new double?[] { null, null, null, null, 0.4, 1 / 3.5 }, a);

			// The expected 75 matches smoothed gains and losses: at index 4 the gain is (0.5+1)/2
			// = 0.75 and the loss is 0.25, so 100 - 100/4.
			Check("RSI(c;2)", new double?[] { null, null, 100, 50, 75 }, Calc.Series("c", 1, 2, 3, 2, 3));

			NDataSeries close = Calc.Series("close", 2, 4, 3), high = Calc.Series("high", 3, 4, 5), low = Calc.Series("low", 1, 2, 3);
			// At index 2 the two-bar high is 5 and the low is 2, so (3-2)/(5-2) = 100/3.
			Check("STOCHASTIC(close;high;low;2)", new double?[] { null, 100, 100 / 3.0 }, close, high, low);

			NDataSeries px = Calc.Series("px", 10, 11, 11, 9), vol = Calc.Series("vol", 5, 6, 7, 8);
			// Starting at 100, volume is added on a rise, ignored on an unchanged price and
			// subtracted on a fall.
			Check("OBV(px;vol;100)", new double?[] { 100, 106, 106, 98 }, px, vol);
			Check("PVT(px;vol;0)", new double?[] { 0, 0.6, 0.6, 0.6 - 16 / 11.0 }, px, vol);
		}

		[Fact]
		public void Statistics()
		{
			NDataSeries a = Calc.Series("a", 1, 2, 3, 4), c = Calc.Series("c", 2, 4, 5, 9);
			Check("STDDEV(a)", new double?[] { Math.Sqrt(5 / 3.0) }, a);
			Check("STDDEV(a;2)", new double?[] { null, 0.5, 0.5, 0.5 }, a);
			// Deviation products 4.5+0.5+0+6 = 11 over 4 gives the population covariance 2.75.
			Check("COVARIANCE(a;c)", new double?[] { 2.75 }, a, c);
			Check("CORRELATION(a;c)", new double?[] { 2.75 / Math.Sqrt(1.25 * 6.5) }, a, c);
			// Two windows of two rising points, each perfectly correlated.
			Check("CORRELATION(a;c;2)", new double?[] { 1, 1 }, a, c);
			// The ratio Γ(2)Γ(3)/Γ(5) = 1*2/24.
			Check("BETA(2;3)", new double?[] { 2 / 24.0 }, a);
			Check("GAMMA(5)", new double?[] { 24 }, a);
			Check("GAMMA(0.5)", new double?[] { Math.Sqrt(Math.PI) }, a);
		}

		[Fact]
		public void EmptyPoints()
		{
			NDataSeries a = Calc.Series("a", 1, null, 3, 4);
			Check("ADD(a;1)", new double?[] { 2, null, 4, 5 }, a);
			// The running sum skips the gap: 1, then 1+3 = 4.
			Check("CUMSUM(a)", new double?[] { 1, null, 4, 8 }, a);
			Check("AVERAGE(a)", new double?[] { 8 / 3.0 }, a);
			// The window (empty, 3) is empty; (3, 4) gives 3.5.
			Check("SMA(a;2)", new double?[] { null, null, null, 3.5 }, a);
			Check("ROC(a;1)", new double?[] { null, null, null, 100 / 3.0 }, a);
		}
	}
}
