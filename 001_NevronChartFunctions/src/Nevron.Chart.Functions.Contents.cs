/*
 * Implements chart expression functions over data series, mostly financial indicators and simple
 * statistics. Each function reads its inputs through base.Arguments[n].GetAt(index) and uses
 * DBNull.Value for a missing point, and most pass that on as a missing result. Reset reads period
 * or factor arguments at index 0 and clears per-instance state. GetAt is then called once per
 * index, and many classes keep rolling windows or previous values between calls, so their results
 * depend on calls arriving in index order after Reset. RollingWindow is the shared first-in,
 * first-out buffer behind several indicators, and SmoothingAverage does the running averaging used
 * by SmoothedMovingAverage.
 */
using System;
using System.Collections;
namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Arguments are high, low, close and volume vectors plus a period number; each output weighs
	/// the rise or fall of typical price by volume over the last period bars.
	/// </summary>
	internal class MoneyFlowIndex : VectorFunction
	{
		internal RollingWindow PriceWindow;

		internal RollingWindow VolumeWindow;

		public MoneyFlowIndex()
		{
			this.PriceWindow = new RollingWindow();
			this.VolumeWindow = new RollingWindow();
		}

		public override void Reset()
		{
			// The period is truncated and kept at least 1, so 14.7 gives 14 and 0 or a negative
			// value gives 1.
			object value = base.Arguments[4].GetAt(0);
			int period;
			if (value == DBNull.Value)
			{
				period = 1;
			}
			else
			{
				period = Math.Max((int)((double)value), 1);
			}
			// The price window holds one more slot than the volume window because each flow
			// compares a price with the one before it; the empty seed makes the first window's
			// oldest pair skip itself.
			this.PriceWindow.Init(period + 1);
			this.PriceWindow.Append(DBNull.Value);
			this.VolumeWindow.Init(period);
		}

		public override object GetAt(int index)
		{
			object high = base.Arguments[0].GetAt(index);
			object low = base.Arguments[1].GetAt(index);
			object close = base.Arguments[2].GetAt(index);
			object volume = base.Arguments[3].GetAt(index);
			object typicalPrice;
			if (high == DBNull.Value || low == DBNull.Value || close == DBNull.Value)
			{
				typicalPrice = DBNull.Value;
			}
			else
			{
				typicalPrice = (((double)close + (double)low + (double)high) / 3.0);
			}
			int priceCount = this.PriceWindow.Append(typicalPrice);
			int volumeCount = this.VolumeWindow.Append(volume);
			// With the seed in place, both windows first fill on the period-th call, so the first
			// period-1 outputs are empty.
			if (priceCount < this.PriceWindow.WindowSize)
			{
				return DBNull.Value;
			}
			if (volumeCount < this.VolumeWindow.WindowSize)
			{
				return DBNull.Value;
			}
			double positiveFlow = 0.0;
			double negativeFlow = 0.0;
			// Window slots are oldest first, and price[i] and volume[i-1] come from the same bar
			// once both windows are full, so each bar's typical price times its own volume is
			// counted as positive or negative flow.
			for (int i = 1; i < priceCount; i++)
			{
				object previous = this.PriceWindow[i - 1];
				object current = this.PriceWindow[i];
				volume = this.VolumeWindow[i - 1];
				if (previous != DBNull.Value && current != DBNull.Value && volume != DBNull.Value)
				{
					double currentPrice = (double)current;
					double previousPrice = (double)previous;
					if (currentPrice > previousPrice)
					{
						positiveFlow += (currentPrice * (double)volume);
					}
					if (currentPrice < previousPrice)
					{
						negativeFlow += (currentPrice * (double)volume);
					}
				}
			}
			
			// With no falling bars the ratio is undefined, so the result is 100 when any flow rose
			// and 50 when no price moved at all.
			if (negativeFlow == 0.0)
			{
				return (positiveFlow == 0.0 ? 50.0 : 100.0);
			}
			// For example, a positive flow of 300 against a negative flow of 100 gives a ratio of
			// 3 and a result of 100 - 100/4 = 75.
			double ratio = positiveFlow / negativeFlow;
			return 100.0 - 100.0 / (1.0 + ratio);
		}

		public override void ValidateArguments()
		{
			base.CheckArgumentCount(5);
			base.CheckArgumentType(0, ResultType.Vector);
			base.CheckArgumentType(1, ResultType.Vector);
			base.CheckArgumentType(2, ResultType.Vector);
			base.CheckArgumentType(3, ResultType.Vector);
			base.CheckArgumentType(4, ResultType.Number);
		}

		public override int GetResultSize()
		{
			return base.GetMinSize(0, 1, 2, 3);
		}
	}

	/// <summary>
	/// Gives the percent change between each value and the value a set number of steps earlier,
	/// where that step count comes from the second argument.
	/// </summary>
	internal class RateOfChange : WindowedFunction
	{
		public override void Reset()
		{
			object value = base.Arguments[1].GetAt(0);
			if (value == DBNull.Value)
			{
				this.History.Init(1);
				return;
			}
			// A period of n needs n+1 slots so that History[0] is the value n calls back; with an
			// empty period the window has one slot and compares a value with itself.
			int size = 1 + (int)((double)value);
			this.History.Init(size);
		}
		public override object GetAt(int index)
		{
			object value = base.Arguments[0].GetAt(index);
			int count = this.History.Append(value);
			if (count < this.History.WindowSize)
			{
				return DBNull.Value;
			}
			if (value == DBNull.Value)
			{
				return DBNull.Value;
			}
			// For example, with a period of 3 and inputs 10, 11, 12, 15, the fourth call gives 100
			// * (15 - 10) / 10 = 50.
			object pastValue = this.History[0];
			if (pastValue == DBNull.Value)
			{
				return DBNull.Value;
			}
			double current = (double)value;
			double past = (double)pastValue;
			return 100.0 * (current - past) / past;
		}
	}
	/// <summary>
	/// Gives the percent change of each value from a base value, which is the first non-empty input
	/// since Reset or since the last empty input.
	/// </summary>
	internal class PercentChange2 : VectorFunction
	{
		internal object BaseValue;
		public override void Reset()
		{
			this.BaseValue = DBNull.Value;
		}
		public override object GetAt(int index)
		{
			object value = base.Arguments[0].GetAt(index);
			if (value == DBNull.Value)
			{
				// An empty input clears the base, so the next value starts a new run and returns
				// 0.
				this.BaseValue = DBNull.Value;
				return DBNull.Value;
			}
			if (this.BaseValue == DBNull.Value)
			{
				this.BaseValue = value;
			}
			double baseValue = (double)this.BaseValue;
			// A zero base would make the percentage undefined, so that run gives empty results
			// until a gap resets the base.
			if (baseValue == 0.0)
			{
				return DBNull.Value;
			}
			double current = (double)value;
			return 100.0 * (current - baseValue) / baseValue;
		}
		public override void ValidateArguments()
		{
			base.CheckArgumentCount(1);
			base.CheckArgumentType(0, ResultType.Vector);
		}
	}
	/// <summary>
	/// Gives the plain mean of three vectors at each index, and is empty if any one of them is
	/// empty there.
	/// </summary>
	internal class TypicalPrice : VectorFunction
	{
		public override object GetAt(int index)
		{
			object first = base.Arguments[0].GetAt(index);
			object second = base.Arguments[1].GetAt(index);
			object third = base.Arguments[2].GetAt(index);
			if (first == DBNull.Value || second == DBNull.Value || third == DBNull.Value)
			{
				return DBNull.Value;
			}
			double a = (double)first;
			double b = (double)second;
			double c = (double)third;
			return (a + b + c) / 3.0;
		}
		public override void ValidateArguments()
		{
			base.CheckArgumentCount(3);
			base.CheckArgumentType(0, ResultType.Vector);
			base.CheckArgumentType(1, ResultType.Vector);
			base.CheckArgumentType(2, ResultType.Vector);
		}
		public override int GetResultSize()
		{
			return base.GetMinSize(0, 1, 2);
		}
	}

	/// <summary>
	/// Takes the largest of two or more arguments at the same index.
	/// </summary>
	internal class MaximumOf : FunctionBase
	{
		public override object GetAt(int index)
		{
			bool allValid = true;
			double maximum = double.MinValue;
			foreach (INExpressionTreeNode current in this.Arguments)
			{
				object obj = current.GetAt(index);
				if (obj == DBNull.Value)
				{
					allValid = false;
				}
				else
				{
					double value = (double)obj;
					if (value > maximum)
					{
						maximum = value;
					}
				}
			}
			// The loop still reads every argument after finding an empty value, but any empty
			// argument makes the whole result empty.
			if (!allValid)
			{
				return DBNull.Value;
			}
			return maximum;
		}

		public override void ValidateArguments()
		{
			// Fewer than two arguments is rejected, since there is nothing to compare.
			if (this.Arguments.Count < 2)
			{
				NFunctionException.Throw(this.GetType(), true);
			}
		}
	}
	/// <summary>
	/// Smooths a vector with a fixed factor, clamped to the range 0 to 1, where 1 returns the input
	/// unchanged.
	/// </summary>
	internal class ExponentialSmoothing : VectorFunction
	{
		private object previousValue;
		private double smoothingFactor;
		public override void Reset()
		{
			this.previousValue = DBNull.Value;
			object value = base.Arguments[1].GetAt(0);
			if (value == DBNull.Value)
			{
				// A missing factor becomes 0, which keeps each output at the first input.
				this.smoothingFactor = 0.0;
				return;
			}
			this.smoothingFactor = (double)value;
			if (this.smoothingFactor < 0.0)
			{
				this.smoothingFactor = 0.0;
			}
			if (this.smoothingFactor > 1.0)
			{
				this.smoothingFactor = 1.0;
			}
		}
		public override object GetAt(int index)
		{
			object previous = this.previousValue;
			object obj = base.Arguments[0].GetAt(index);
			// An empty input restarts the smoothing at the next value.
			this.previousValue = obj;
			if (obj == DBNull.Value)
			{
				return DBNull.Value;
			}
			if (previous == DBNull.Value)
			{
				return obj;
			}
			double current = (double)obj;
			double last = (double)previous;
			// The smoothed result, not the raw input, is kept for the next call; with factor 0.5,
			// a previous value of 10 and an input of 20, this returns and stores 15.
			return this.previousValue = this.smoothingFactor * current + (1.0 - this.smoothingFactor) * last;
		}
		public override void ValidateArguments()
		{
			base.CheckArgumentCount(2);
			base.CheckArgumentType(0, ResultType.Vector);
			base.CheckArgumentType(1, ResultType.Number);
		}
	}
	/// <summary>
	/// Uses SmoothingAverage in its modified form, so each step weights the new value by 1/Period.
	/// </summary>
	internal class SmoothedMovingAverage : PeriodicFunction
	{
		public override void Reset()
		{
			// base.Reset runs first so that Period is read before the window is built, and the
			// Window assigned here is the one left in place.
			base.Reset();
			base.Window = new SmoothingAverage(base.Period, true);
		}
	}
	/// <summary>
	/// Keeps a running average that starts with a simple mean of Period values and then updates by
	/// a fixed multiplier. Count counts every input, empty ones included.
	/// </summary>
	internal class SmoothingAverage
	{
		internal int Period;
		internal object CurrentValue;
		internal double Multiplier;
		internal int StartIndex;
		internal double RunningSum;
		internal int Count;
		public SmoothingAverage(int period, bool modified)
		{
			this.Period = period;
			// The modified multiplier 1/Period gives Wilder smoothing, and the other gives the
			// usual exponential 2/(Period+1); with a Period of 3 these are 0.333 and 0.5.
			if (modified)
			{
				this.Multiplier = 1.0 / this.Period;
			}
			else
			{
				this.Multiplier = 2.0 / (1 + this.Period);
			}
			this.CurrentValue = DBNull.Value;
			// Starting at -1 makes the first output fall at Count Period-1, which is the Period-th
			// input.
			this.StartIndex = -1;
			this.Count = 0;
			this.RunningSum = 0.0;
		}
		public object AddValue(object obj)
		{
			if (obj == DBNull.Value)
			{
				this.StartIndex = this.Count;
				this.CurrentValue = DBNull.Value;
				this.RunningSum = 0.0;
				this.Count++;
				return DBNull.Value;
			}
			// StartIndex marks the last empty input, so after a gap Period fresh values are summed
			// before output resumes.
			if (this.Count < this.Period + this.StartIndex)
			{
				this.RunningSum += (double)obj;
				this.Count++;
				return DBNull.Value;
			}
			// For example, with a Period of 3 and inputs 2, 4, 6, the third call returns 12/3 = 4,
			// and a fourth input of 10 in modified form gives 10/3 + 4 * 2/3 = 6.
			if (this.Count == this.Period + this.StartIndex)
			{
				this.RunningSum += (double)obj;
				this.CurrentValue = this.RunningSum / this.Period;
				this.Count++;
				return this.CurrentValue;
			}
			// The seeding bar returns the simple average as it is; later bars apply Wilder or EMA
			// weighting to the previous result.
			this.CurrentValue = (double)obj * this.Multiplier + (double)this.CurrentValue * (1.0 - this.Multiplier);
			this.Count++;
			return this.CurrentValue;
		}
	}
	/// <summary>
	/// Holds the last WindowSize appended values with the oldest at index 0.
	/// </summary>
	internal class RollingWindow
	{
		private ArrayList items;
		internal int WindowSize;
		internal RollingWindow()
		{
			this.WindowSize = 0;
			this.items = new ArrayList();
		}
		internal void Init(int size)
		{
			this.WindowSize = size;
			this.items.Clear();
			this.items.Capacity = this.WindowSize;
		}
		/// <summary>
		/// Returns the count after adding, which callers compare with WindowSize to tell whether
		/// the window is full yet; once full, each append drops the oldest item.
		/// </summary>
		internal int Append(object val)
		{
			if (this.items.Count >= this.WindowSize)
			{
				this.items.RemoveAt(0);
			}
			this.items.Add(val);
			return this.items.Count;
		}
		internal int Count
		{
			get
			{
				return this.items.Count;
			}
		}

		internal object this[int index]
		{
			get
			{
				return this.items[index];
			}
		}

		/// <summary>
		/// Any empty item makes the sum empty. Average relies on this, so a window with a gap never
		/// averages over fewer values.
		/// </summary>
		internal object Sum()
		{
			double sum = 0.0;
			object result;
			for (int i = 0; i < this.items.Count; i++)
			{
				object obj = this.items[i];
				if (obj == DBNull.Value)
				{
					result = DBNull.Value;
					return result;
				}
				sum += (double)obj;
			}
			result = sum;
			return result;
		}
		internal object Average()
		{
			object obj = this.Sum();
			if (obj == DBNull.Value)
			{
				return DBNull.Value;
			}
			int count = this.items.Count;
			if (count <= 0)
			{
				return DBNull.Value;
			}
			return (double)obj / count;
		}
		/// <summary>
		/// Weights run from 1 for the oldest item to Count for the newest, so [2, 4, 6] gives (2 +
		/// 8 + 18) / 6 ≈ 4.667.
		/// </summary>
		internal object WeightedAverage()
		{
			double weightedSum = 0.0;
			double weightTotal = 0.0;
			for (int i = 0; i < this.items.Count; i++)
			{
				object obj = this.items[i];
				if (obj == DBNull.Value)
				{
					return DBNull.Value;
				}
				weightedSum += (i + 1) * (double)obj;
				weightTotal += i + 1;
			}
			return weightedSum / weightTotal;
		}
		internal object Minimum()
		{
			double minimum = double.MaxValue;
			// This loop runs over WindowSize slots rather than Count, so Minimum and Maximum must
			// only be called once the window is full, as WilliamsR does.
			for (int i = 0; i < this.WindowSize; i++)
			{
				object obj = this.items[i];
				if (obj == DBNull.Value)
				{
					return DBNull.Value;
				}
				if ((double)obj < minimum)
				{
					minimum = (double)obj;
				}
			}
			return minimum;
		}
		internal object Maximum()
		{
			double maximum = double.MinValue;
			for (int i = 0; i < this.WindowSize; i++)
			{
				object obj = this.items[i];
				if (obj == DBNull.Value)
				{
					return DBNull.Value;
				}
				if ((double)obj > maximum)
				{
					maximum = (double)obj;
				}
			}
			return maximum;
		}
	}
	/// <summary>
	/// Arguments are a previous-value vector, high and low, and the result comes from
	/// FunctionBase.MaxDeviation of the prior value against the current high and low.
	/// </summary>
	internal class TrueRange : VectorFunction
	{
		private object previousValue;
		public override void Reset()
		{
			this.previousValue = DBNull.Value;
		}
		public override object GetAt(int index)
		{
			object previous = this.previousValue;
			// The first argument is stored before any check, so a missing high or low still
			// updates the prior value for the next bar; the first call always returns empty.
			this.previousValue = base.Arguments[0].GetAt(index);
			object highValue = base.Arguments[1].GetAt(index);
			object lowValue = base.Arguments[2].GetAt(index);
			if (previous == DBNull.Value)
			{
				return DBNull.Value;
			}
			if (highValue == DBNull.Value)
			{
				return DBNull.Value;
			}
			if (lowValue == DBNull.Value)
			{
				return DBNull.Value;
			}
			double prior = (double)previous;
			double high = (double)highValue;
			double low = (double)lowValue;
			return FunctionBase.MaxDeviation(prior, high, low);
		}
		public override void ValidateArguments()
		{
			base.CheckArgumentCount(3);
			base.CheckArgumentType(0, ResultType.Vector);
			base.CheckArgumentType(1, ResultType.Vector);
			base.CheckArgumentType(2, ResultType.Vector);
		}
		public override int GetResultSize()
		{
			return base.GetMinSize(0, 1, 2);
		}
	}
	/// <summary>
	/// With one argument, gives the median of the whole series, computed once in Reset. With two,
	/// splits the series into blocks of WindowSize points and gives one median per block.
	/// </summary>
	internal class Median : BlockFunction
	{
		private ArrayList values = new ArrayList();
		public override void Reset()
		{
			int size = base.Arguments[0].GetResultSize();
			if (base.Arguments.Count == 1)
			{
				this.CachedValue = this.ComputeMedian(0, size);
				return;
			}
			base.WindowSize = this.ClampWindowSize(1, size);
		}
		public override object GetAt(int index)
		{
			if (base.Arguments.Count == 1)
			{
				return this.CachedValue;
			}
			// Blocks do not overlap, so result index 2 with a window of 5 covers source points 10
			// to 14.
			return this.ComputeMedian(index * base.WindowSize, base.WindowSize);
		}
		private object ComputeMedian(int start, int nCount)
		{
			INExpressionTreeNode node = base.Arguments[0];
			int end = start + nCount;
			this.values.Clear();
			this.values.Capacity = nCount;
			for (int i = start; i < end; i++)
			{
				object obj = node.GetAt(i);
				if (obj != DBNull.Value)
				{
					// Empty points are skipped, so a block's median uses only its present values
					// and is empty only when all are missing.
					this.values.Add(obj);
				}
			}
			int count = this.values.Count;
			if (count == 0)
			{
				return DBNull.Value;
			}
			this.values.Sort();
			if (count % 2 == 1)
			{
				return this.values[count / 2];
			}
			// For an even count the two middle items are averaged, so sorted [1, 3, 5, 7] gives
			// middle = 1 and (3 + 5) / 2 = 4.
			int middle = (count - 1) / 2;
			return ((double)this.values[middle] + (double)this.values[middle + 1]) / 2.0;
		}
	}
	/// <summary>
	/// Takes the smallest of two or more arguments at the same index, and is empty if any argument
	/// is empty there.
	/// </summary>
	internal class MinimumOf : FunctionBase
	{
		public override object GetAt(int index)
		{
			bool allValid = true;
			double minimum = double.MaxValue;
			foreach (INExpressionTreeNode current in this.Arguments)
			{
				object obj = current.GetAt(index);
				if (obj == DBNull.Value)
				{
					allValid = false;
				}
				else
				{
					double value = (double)obj;
					if (value < minimum)
					{
						minimum = value;
					}
				}
			}
			if (!allValid)
			{
				return DBNull.Value;
			}
			return minimum;
		}

		public override void ValidateArguments()
		{
			if (this.Arguments.Count < 2)
			{
				NFunctionException.Throw(this.GetType(), true);
			}
		}
	}
	/// <summary>
	/// Needs both arguments strictly positive and otherwise returns empty.
	/// </summary>
	internal class HarmonicCombination : FunctionBase
	{
		public override object GetAt(int index)
		{
			// Both arguments are read before any check, so each argument is evaluated at every
			// index even when the first one already makes the result empty.
			object first = base.Arguments[0].GetAt(index);
			object second = base.Arguments[1].GetAt(index);
			if (first == DBNull.Value)
			{
				return DBNull.Value;
			}
			double x = (double)first;
			if (x <= 0.0)
			{
				return DBNull.Value;
			}
			if (second == DBNull.Value)
			{
				return DBNull.Value;
			}
			double y = (double)second;
			if (y <= 0.0)
			{
				return DBNull.Value;
			}
			return FunctionBase.Gamma(x) * FunctionBase.Gamma(y) / FunctionBase.Gamma(x + y);
		}
		public override void ValidateArguments()
		{
			base.CheckArgumentCount(2);
		}
	}
	
	public class NChartFunctionsLoadAssemblyType
	{
	}
	/// <summary>
	/// Arguments are close, high and low vectors plus a period, and the result places the close
	/// within the highest high and lowest low of the period, from 0 at the top to -100 at the
	/// bottom.
	/// </summary>
	internal class WilliamsR : HighLowFunction
	{
		private RollingWindow highWindow;
		private RollingWindow lowWindow;
		public WilliamsR()
		{
			this.highWindow = new RollingWindow();
			this.lowWindow = new RollingWindow();
		}
		public override void Reset()
		{
			int period = 1;
			object value = base.Arguments[3].GetAt(0);
			if (value != DBNull.Value)
			{
				period = (int)((double)value);
				period = Math.Max(1, period);
			}
			this.highWindow.Init(period);
			this.lowWindow.Init(period);
		}
		public override object GetAt(int index)
		{
			object close = base.Arguments[0].GetAt(index);
			object high = base.Arguments[1].GetAt(index);
			object low = base.Arguments[2].GetAt(index);
			int highCount = this.highWindow.Append(high);
			int lowCount = this.lowWindow.Append(low);
			// Both windows must be full before a result is given, which also meets the full-window
			// rule of Maximum and Minimum.
			if (highCount < this.highWindow.WindowSize || lowCount < this.lowWindow.WindowSize)
			{
				return DBNull.Value;
			}
			if (close == DBNull.Value)
			{
				return DBNull.Value;
			}
			high = this.highWindow.Maximum();
			if (high == DBNull.Value)
			{
				return DBNull.Value;
			}
			low = this.lowWindow.Minimum();
			if (low == DBNull.Value)
			{
				return DBNull.Value;
			}
			double range = (double)high - (double)low;
			if (range == 0.0)
			{
				// A flat range would divide by zero, so it gives an empty result.
				return DBNull.Value;
			}
			// For example, a highest high of 20, a lowest low of 10 and a close of 12 give -100 *
			// 8 / 10 = -80.
			return -100.0 * ((double)high - (double)close) / range;
		}
	}
	/// <summary>
	/// Measures how far the current typical price stands from its rolling mean, scaled by the mean
	/// absolute deviation over the period.
	/// </summary>
	internal class CommodityChannelIndex : HighLowFunction
	{
		private RollingWindow typicalPrices;
		public CommodityChannelIndex()
		{
			this.typicalPrices = new RollingWindow();
		}
		public override void Reset()
		{
			object value = base.Arguments[3].GetAt(0);
			if (value == DBNull.Value)
			{
				this.typicalPrices.Init(1);
				return;
			}
			int period = Math.Max((int)((double)value), 1);
			this.typicalPrices.Init(period);
		}
		public override object GetAt(int index)
		{
			object high = base.Arguments[0].GetAt(index);
			object low = base.Arguments[1].GetAt(index);
			object close = base.Arguments[2].GetAt(index);
			object typicalPrice = DBNull.Value;
			if (high != DBNull.Value && low != DBNull.Value && close != DBNull.Value)
			{
				typicalPrice = ((double)close + (double)low + (double)high) / 3.0;
			}
			int count = this.typicalPrices.Append(typicalPrice);
			if (count < this.typicalPrices.WindowSize)
			{
				return DBNull.Value;
			}
			object average = this.typicalPrices.Average();
			if (average == DBNull.Value)
			{
				return DBNull.Value;
			}
			double mean = (double)average;
			double meanDeviation = 0.0;
			// Average returned a number, so no item in the window is empty and each cast here
			// holds, including the current typical price used below.
			for (int i = 0; i < count; i++)
			{
				object item = this.typicalPrices[i];
				meanDeviation += Math.Abs(mean - (double)item);
			}
			meanDeviation /= count;
			if (meanDeviation == 0.0)
			{
				return DBNull.Value;
			}
			// For example, a window of [10, 12, 14] has a mean of 12 and a mean deviation of 4/3,
			// so a current value of 14 gives 2 / (0.015 * 4/3) = 100.
			return ((double)typicalPrice - mean) / (0.015 * meanDeviation);
		}
	}
	/// <summary>
	/// With one argument, gives one sample standard deviation of the whole series as a Number. With
	/// two, gives a rolling population deviation over the period as a Vector.
	/// </summary>
	internal class StandardDeviation : FunctionBase
	{
		internal object ConstantValue;
		internal RollingWindow Window;

		public StandardDeviation()
		{
			this.Window = new RollingWindow();
		}

		public override void Reset()
		{
			if (this.Arguments.Count == 2)
			{
				object obj = this.Arguments[1].GetAt(0);
				int period;
				if (obj == DBNull.Value)
				{
					period = 1;
				}
				else
				{
					period = Math.Max((int)((double)obj), 1);
				}
				this.Window.Init(period);
				return;
			}
			this.Window.Init(1);
			this.ConstantValue = this.ComputeDeviation(this.Arguments[0]);
		}
		public override object GetAt(int index)
		{
			if (this.Arguments.Count == 1)
			{
				// ConstantValue is set only by Reset, so Reset must run before GetAt in
				// one-argument mode.
				return this.ConstantValue;
			}
			object obj = this.Arguments[0].GetAt(index);
			int count = this.Window.Append(obj);
			if (count < this.Window.WindowSize)
			{
				return DBNull.Value;
			}
			obj = this.Window.Sum();
			if (obj == DBNull.Value)
			{
				return DBNull.Value;
			}
			// The rolling form divides by the window size, so [2, 4, 6] has a mean of 4, squares
			// summing to 8, and gives sqrt(8/3) ≈ 1.633.
			double mean = (double)obj / this.Window.WindowSize;
			double squares = 0.0;
			for (int i = 0; i < this.Window.WindowSize; i++)
			{
				double value = (double)this.Window[i];
				squares += Math.Pow(value - mean, 2.0);
			}
			return Math.Sqrt(squares / this.Window.WindowSize);
		}
		public override ResultType ResultType
		{
			get
			{
				if (this.Arguments.Count != 2)
				{
					return ResultType.Number;
				}
				return ResultType.Vector;
			}
		}
		public override int GetResultSize()
		{
			if (this.Arguments.Count == 2)
			{
				return this.Arguments[0].GetResultSize();
			}
			// -1 is returned for the single-value form in place of a vector length.
			return -1;
		}

		public override void ValidateArguments()
		{
			if (this.Arguments.Count == 1)
			{
				base.CheckArgumentType(0, ResultType.Vector);
				return;
			}
			if (this.Arguments.Count == 2)
			{
				base.CheckArgumentType(0, ResultType.Vector);
				base.CheckArgumentType(1, ResultType.Number);
				return;
			}
			NFunctionException.Throw(this.GetType(), true);
		}
		/// <summary>
		/// Takes two passes over the series, first for the mean and then for the squared
		/// deviations, and skips empty points in both.
		/// </summary>
		internal object ComputeDeviation(INExpressionTreeNode node)
		{
			double sum = 0.0;
			int count = 0;
			int resultSize = node.GetResultSize();
			for (int i = 0; i < resultSize; i++)
			{
				object obj = node.GetAt(i);
				if (obj != DBNull.Value)
				{
					sum += (double)obj;
					count++;
				}
			}
			if (count <= 0)
			{
				return DBNull.Value;
			}
			double mean = sum / count;
			// The node is reset between passes so that stateful nodes, such as the rolling
			// functions above, read the series again from the start rather than carrying on from
			// the end of the first pass.
			FunctionTreeBuilder.Reset(node);
			sum = 0.0;
			count = 0;
			for (int i = 0; i < resultSize; i++)
			{
				object obj = node.GetAt(i);
				if (obj != DBNull.Value)
				{
					sum += Math.Pow((double)obj - mean, 2.0);
					count++;
				}
			}
			// With one present value the n-1 divisor would be zero, so the deviation is given as
			// 0.
			if (count <= 1)
			{
				return 0.0;
			}
			sum /= count - 1;
			return Math.Pow(sum, 0.5);
		}
	}
	/// <summary>
	/// Works like Median, with the whole series at one argument and non-overlapping blocks at two,
	/// but gives the largest present value.
	/// </summary>
	internal class HighestValue : BlockFunction
	{
		public override void Reset()
		{
			int size = base.Arguments[0].GetResultSize();
			if (base.Arguments.Count == 1)
			{
				this.CachedValue = this.ComputeMaximum(0, size);
				return;
			}
			base.WindowSize = this.ClampWindowSize(1, size);
		}
		public override object GetAt(int index)
		{
			if (base.Arguments.Count == 1)
			{
				return this.CachedValue;
			}
			return this.ComputeMaximum(index * base.WindowSize, base.WindowSize);
		}
		private object ComputeMaximum(int start, int nCount)
		{
			INExpressionTreeNode node = base.Arguments[0];
			int end = start + nCount;
			int count = 0;
			double maximum = double.MinValue;
			for (int i = start; i < end; i++)
			{
				object obj = node.GetAt(i);
				if (obj != DBNull.Value)
				{
					if ((double)obj > maximum)
					{
						maximum = (double)obj;
					}
					count++;
				}
			}
			// The count, not the starting value, shows whether any value was present, so a block
			// with no values is empty rather than double.MinValue.
			if (count == 0)
			{
				return DBNull.Value;
			}
			return maximum;
		}
	}
}
