/*
 * An expression node that owns child argument nodes and checks them through ValidateArguments.
 */
namespace Nevron.Chart.Functions
{
	//////////////////////////////////////////////////////////////////
	// INFunction
	//
	public interface INFunction : INExpressionTreeNode
	{
		void ValidateArguments();

		NExpressionTreeNodeCollection Arguments
		{
			get;
			set;
		}
	}
}
