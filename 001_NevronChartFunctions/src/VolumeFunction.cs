/*
 * Holds shared state for the running-balance volume functions. Reset sets Balance to argument 2,
 * or 0 when it is DBNull, and clears both previous values so the next valid index starts over.
 * Results cover the shorter of arguments 0 and 1.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class VolumeFunction : VectorFunction
	{
		public override void Reset()
		{
			object	v3	= Arguments[2].GetAt(0);

			if(v3 == DBNull.Value)
			{
				Balance = 0d;
			}
			else
			{
				Balance = (double)v3;
			}
			PreviousVolume = DBNull.Value;
			PreviousClose = DBNull.Value;
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(3);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Vector);
			CheckArgumentType(2, ResultType.Number);
		}
		public override int GetResultSize()
		{
			return GetMinSize(0, 1);
		}

		internal object	PreviousVolume;
		internal object	Balance;
		internal object	PreviousClose;
	}
}
