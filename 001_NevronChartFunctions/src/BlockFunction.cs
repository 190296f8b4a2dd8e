/*
 * Base for block-wise functions. One vector argument gives a single number, and a vector plus a
 * window number gives a vector of whole blocks. Derived Reset methods fill CachedValue or
 * WindowSize, and GetAt reads them.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class BlockFunction : FunctionBase
	{
		public override void ValidateArguments()
		{
			if(Arguments.Count == 1)
			{
				CheckArgumentType(0, ResultType.Vector);
			}
			else if(Arguments.Count == 2)
			{
				CheckArgumentType(0, ResultType.Vector);
				CheckArgumentType(1, ResultType.Number);
			}
			else
			{
				NFunctionException.Throw(GetType(), true);
			}
		}
		public override int GetResultSize()
		{
			if(Arguments.Count == 2)
			{
				int		nSize	= Arguments[0].GetResultSize();
				int		N		= ClampWindowSize(1, nSize);
				// Integer division drops a partial last block, so 10 elements with window 3 give 3
				// results and the tenth is ignored.
				return nSize / N;
			}
			return -1;
		}
		public override ResultType ResultType
		{
			get
			{
				if(Arguments.Count == 2)
				{
					return ResultType.Vector;
				}
				return ResultType.Number;
			}
		}

		// Protected functions
		internal int ClampWindowSize(int nArgumentIndex, int nMaxSize)
		{
			// Only the first element of the window argument is read. DBNull means 1, and 3.7
			// truncates to 3 before it is clamped to 1 through nMaxSize.
			object	o	= Arguments[nArgumentIndex].GetAt(0);
			if(o == DBNull.Value)
			{
				return 1;
			}

			int	nResult	= (int)(double)o;
			if(nResult < 1)
			{
				nResult = 1;
			}
			if(nResult > nMaxSize)
			{
				nResult = nMaxSize;
			}
			return nResult;
		}

		///////////////////////////////////////////////////////////////////////////////////////////
		// Protected data
		//
		internal object			CachedValue;
		internal int			WindowSize;
	}
}
