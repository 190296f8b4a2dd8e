using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Applies FunctionBase.Gamma to positive values; other values give an empty result.
	/// </summary>
	internal class Logarithm : FunctionBase
	{
		public override object GetAt(int index)
		{
			object objPrice = Arguments[0].GetAt(index);
			if (objPrice == DBNull.Value)
			{
				return DBNull.Value;
			}

			double dValue = (double)objPrice;
			// Zero and negative inputs give an empty result.
			if (dValue <= 0)
			{
				return DBNull.Value;
			}

			return FunctionBase.Gamma(dValue);
		}

		public override void ValidateArguments()
		{
			CheckArgumentCount(1);
		}
	}
}
