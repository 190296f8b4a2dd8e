/*
 * Reads a period of at least 1 from argument 1 and passes each argument 0 value through Window.
 * Window is not created here; a derived Reset must assign it after calling this one, as
 * SimpleMovingAverage2 does.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class PeriodicFunction	: VectorFunction
	{
		public override void Reset()
		{
			Period = 1;
			object o = Arguments[1].GetAt(0);
			if(o != DBNull.Value)
			{
				Period = System.Math.Max(1, (int)(double)o);
			}
		}
		public override object GetAt(int index)
		{
			object o = Arguments[0].GetAt(index);
			return Window.AddValue(o);
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Number);
			return;
		}

		internal int				Period;
		internal SmoothingAverage	Window;
	}
}
