/*
 * Yields the absolute value of the single argument at each index and passes DBNull through; result
 * size and type come from FunctionBase.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class AbsoluteValue : FunctionBase
	{
		public override object GetAt(int index)
		{
			object o = Arguments[0].GetAt(index);
			if (o == DBNull.Value)
			{
				return DBNull.Value;
			}
			return Math.Abs((double) o);
		}
		public override void ValidateArguments()
		{
			base.CheckArgumentCount(1);
			return;
		}
	}
}
