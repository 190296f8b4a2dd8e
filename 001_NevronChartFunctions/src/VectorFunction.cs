/*
 * Base for vector-producing functions. By default the result is as long as argument 0. The
 * GetMinSize overloads return the shortest of two, three or four argument sizes, so sizes 10, 8
 * and 12 give 8.
 */
namespace Nevron.Chart.Functions
{
	internal class VectorFunction : FunctionBase
	{
		public override int GetResultSize()
		{
			return Arguments[0].GetResultSize();
		}
		public override ResultType ResultType
		{
			get
			{
				return ResultType.Vector;
			}
		}

		// Protected functions
		protected internal int GetMinSize(int arg0, int arg1)
		{
			// Unlike FunctionBase.GetResultSize, this does not skip -1; every caller passes only
			// indices that its ValidateArguments requires to be vectors.
			int		nRetVal		= Arguments[arg0].GetResultSize();

			int		nSize		= Arguments[arg1].GetResultSize();
			if(nSize < nRetVal)
			{
				nRetVal = nSize;
			}
			return nRetVal;
		}
		protected internal int GetMinSize(int arg0, int arg1, int arg2)
		{
			int		nRetVal		= Arguments[arg0].GetResultSize();

			int		nSize		= Arguments[arg1].GetResultSize();
			if(nSize < nRetVal)
			{
				nRetVal = nSize;
			}
			
			nSize = Arguments[arg2].GetResultSize();
			if(nSize < nRetVal)
			{
				nRetVal = nSize;
			}
			return nRetVal;
		}
		protected internal int GetMinSize(int arg0, int arg1, int arg2, int arg3)
		{
			int		nRetVal		= Arguments[arg0].GetResultSize();

			int		nSize		= Arguments[arg1].GetResultSize();
			if(nSize < nRetVal)
			{
				nRetVal = nSize;
			}

			nSize = Arguments[arg2].GetResultSize();
			if(nSize < nRetVal)
			{
				nRetVal = nSize;
			}

			nSize = Arguments[arg3].GetResultSize();
			if(nSize < nRetVal)
			{
				nRetVal = nSize;
			}
			return nRetVal;
		}
	}
}
