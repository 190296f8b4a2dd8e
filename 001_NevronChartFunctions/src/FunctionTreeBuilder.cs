/*
 * Parses an expression string into a tree held in Root, with the ExpressionParser resolving
 * argument names through the Arguments collection, and then validates every function node
 * bottom-up. Root is null after an empty expression or any NFunctionException raised here. The
 * static Reset walks the children first, so each function's arguments are reset before the
 * function itself.
 */
namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Class FunctionTreeBuilder exports fast API for creating and verifying NFunction trees.
	/// </summary>
	internal class FunctionTreeBuilder
	{
		///////////////////////////////////////////////////////////////////////////
		// Construction.
		///////////////////////////////////////////////////////////////////////////
		internal FunctionTreeBuilder()
		{
			m_lexer = new ExpressionParser();
			Arguments = new NArgumentCollection();
			Root = null;
		}

		/// <summary>
		/// Builds the tree from a given expression. Use this method to pass a whole
		/// expression: "MyFunction = SomeFunction1(c1) + SomeFunction1(c2);.
		/// </summary>
		/// <param name="sExpr">The expression to parse.</param>
		/// <exception cref="NFunctionException">If failed.</exception>
		internal void BuildTree(string sExpr)
		{
			Root = null;
			if (sExpr.Length == 0)
			{
				return;
			}

			m_lexer.SetExpression(sExpr, Arguments);
			// A nonzero return code is reported as a syntax error. An error message set alongside
			// a zero code is checked separately below.
			if (m_lexer.ParseExpression(ref Root) != 0)
			{
				Root = null;
				throw new NFunctionException("Syntax error in function expression");
			}

			if (m_lexer.ErrorMessage.Length != 0)
			{
				Root = null;
				throw new NFunctionException(m_lexer.ErrorMessage);
			}

			try
			{
				ValidateArguments(Root);
			}
			catch (NFunctionException ee)
			{
				Root = null;
				// Root is cleared before rethrowing, so a partly validated tree is not left in
				// place.
				throw ee;
			}
		}

		///////////////////////////////////////////////////////////////////////////
		// Helpers.
		///////////////////////////////////////////////////////////////////////////
		internal static void ValidateArguments(INExpressionTreeNode node)
		{
			INFunction func = node as INFunction;

			if (func == null)
			{
				return;
			}

			NExpressionTreeNodeCollection colArgs = func.Arguments;
			int nArgsCount = colArgs.Count;
			for (int i = 0; i < nArgsCount; i++)
			{
				ValidateArguments(colArgs[i]);
			}

			// Children are validated first, so a function checks its own arguments only after its
			// argument subtrees have passed.
			func.ValidateArguments();
		}

		internal static void Reset(INExpressionTreeNode node)
		{
			INFunction func = node as INFunction;
			if (func != null)
			{
				NExpressionTreeNodeCollection colArgs = func.Arguments;
				int nArgsCount = colArgs.Count;
				for (int i = 0; i < nArgsCount; i++)
				{
					Reset(colArgs[i]);
				}
			}
			// The node itself is reset after its arguments, whether or not it is a function.
			node.Reset();
		}

		/////////////////////////////////////////////////////////////////////////
		// Fields.
		/////////////////////////////////////////////////////////////////////////
		internal INExpressionTreeNode Root;
		internal NArgumentCollection Arguments;

		private ExpressionParser m_lexer;
	}
}
