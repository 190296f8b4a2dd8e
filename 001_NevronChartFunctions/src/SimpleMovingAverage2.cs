/*
 * Supplies the SmoothingAverage window that PeriodicFunction reads, sized by the clamped period.
 */
namespace Nevron.Chart.Functions
{
	internal class SimpleMovingAverage2	: PeriodicFunction
	{
		public override void Reset()
		{
			base.Reset();
			Window		= new SmoothingAverage(Period, false);
		}
	}
}
