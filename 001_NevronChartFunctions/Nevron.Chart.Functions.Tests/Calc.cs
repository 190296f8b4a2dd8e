using System;
using Nevron.Chart;
using Nevron.Chart.Functions;
using Xunit;

// Mono's loader races when test classes start side by side in xunit's test domain (a crash or "Method
// has zero rva" now and then), so the tests of this assembly run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Nevron.Chart.Functions.Tests
{
	// Builds argument series (null = an empty point) and reads a result back as double? (null = DBNull).
	static class Calc
	{
		public static NDataSeries Series(string name, params double?[] values)
		{
			NDataSeries ds = new NDataSeries(DataSeriesType.Undefined, name);
			foreach (double? v in values)
				ds.Add(v.HasValue ? (object)v.Value : DBNull.Value);
			return ds;
		}

		public static double?[] Run(string expression, params NDataSeries[] args)
		{
			NFunctionCalculator calc = new NFunctionCalculator();
			foreach (NDataSeries ds in args)
				calc.Arguments.Add(ds);
			calc.Expression = expression;
			return Read(calc.Calculate());
		}

		public static double?[] Read(NDataSeries result)
		{
			double?[] values = new double?[result.Count];
			for (int i = 0; i < values.Length; i++)
			{
				object v = result.GetValueForIndex(i);
				values[i] = v == DBNull.Value ? (double?)null : (double)v;
			}
			return values;
		}

		public static void Equal(double?[] expected, double?[] actual)
		{
			Assert.Equal(expected.Length, actual.Length);
			for (int i = 0; i < expected.Length; i++)
			{
				if (!expected[i].HasValue)
					Assert.True(!actual[i].HasValue, "index " + i + ": expected empty, got " + actual[i]);
				else
				{
					Assert.True(actual[i].HasValue, "index " + i + ": expected " + expected[i] + ", got empty");
					Assert.Equal(expected[i].Value, actual[i].Value, 4);
				}
			}
		}
	}
}
