/*
 * A leaf node holding one number: GetAt returns Value for any index, and a size of -1 makes
 * callers read it once as a scalar. Value starts at 0.0.
 */
namespace Nevron.Chart.Functions
{
	internal class ConstantNode : INExpressionTreeNode
	{

		///////////////////////////////////////////////////////////////////////////////////////////
		// Constructor
		//
		internal ConstantNode()
		{
			Value = 0.0;
		}

		// Public functions
		public void		Reset()
		{
		}
		public object	GetAt(int index)
		{
			return Value;
		}
		public int		GetResultSize()
		{
			return -1;
		}

		// Public properties
		public ResultType ResultType
		{
			get
			{
				return ResultType.Number;
			}
		}

		internal double Value;
	}
}
