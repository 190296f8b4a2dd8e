using System.Windows.Forms;

namespace Nevron.Dom
{
	/// <summary>
	/// Defines an enumeration of tree traversal orders.
	/// </summary>
	public enum TreeTraversalOrder
	{
		/// <summary>
		/// Breadth first tree traversal.
		/// </summary>
		BreadthFirst,

		/// <summary>
		/// Depth first post-order tree traversal.
		/// </summary>
		DepthFirstPostOrder,

		/// <summary>
		/// Depth first pre-order tree traversal.
		/// </summary>
		DepthFirstPreOrder
	}
}
