/*
 * Common contract for expression nodes: reset, the value at an index, result size and result type.
 */
namespace Nevron.Chart.Functions
{
	//////////////////////////////////////////////////////////////////
	// INExpressionTreeNode
	//
	public interface INExpressionTreeNode
	{
		void Reset();

		object GetAt(int index);

		int GetResultSize();

		ResultType ResultType
		{
			get;
		}
	}
}
