// Example: the formula calculator over two data series; an empty point prints as "-".
using System;
using System.Globalization;
using Nevron.Chart;
using Nevron.Chart.Functions;

static class Program
{
	static void Main()
	{
		NDataSeries close = new NDataSeries(DataSeriesType.Undefined, "close");
		NDataSeries open = new NDataSeries(DataSeriesType.Undefined, "open");
		foreach (double v in new double[] { 10, 11, 12, 13, 14 }) close.Add(v);
		foreach (double v in new double[] { 9, 11, 11, 12, 15 }) open.Add(v);

		NFunctionCalculator calc = new NFunctionCalculator();
		calc.Arguments.Add(close);
		calc.Arguments.Add(open);
		// One calculator is reused, and the arguments stay in place while only the expression
		// changes.
		foreach (string expression in new string[] { "SMA(close;3)", "SMA(SUB(close;open);2)" })
		{
			calc.Expression = expression;
			// Expected output is "- - 11 12 13", and from the differences 1, 0, 1, 1, -1, "- 0.5
			// 0.5 1 0".
			NDataSeries result = calc.Calculate();
			Console.Write(expression + ":");
			for (int i = 0; i < result.Count; i++)
			{
				object v = result.GetValueForIndex(i);
				// The invariant culture keeps the decimal point the same whatever the system
				// locale.
				Console.Write(" " + (v == DBNull.Value ? "-" : Convert.ToString(v, CultureInfo.InvariantCulture)));
			}
			Console.WriteLine();
		}
	}
}
