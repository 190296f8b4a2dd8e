// Stand-in for the outside Nevron.Utility math helper, with the member the controls library (008)
// calls.
using System;

namespace Nevron.Utility
{
	public static partial class MathUtil
	{
		/// <summary>The value rounded to the nearest whole number (as Math.Round does).</summary>
		public static float Round(float value)
		{
			return (float)Math.Round(value);
		}
	}
}
