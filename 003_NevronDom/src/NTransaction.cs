/*
 * Groups operations so they are undone and redone as one unit. Undo runs the children last to
 * first and Redo runs them first to last, so later steps are rolled back before the earlier steps
 * they depend on. ToTreeNode adds a node for the transaction and nests each child operation's node
 * under it.
 */
using System.Windows.Forms;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Class that encapsulates an element transaction
	/// </summary>
	public class NTransaction : NOperation
	{
		#region Construction

		public NTransaction(string description)
			: base(description)
		{			
			m_Operations = new NOperationList();
		}

		#endregion // Construction

		

		#region Public Properties

		public NOperationList Operations
		{
			get
			{
				return m_Operations;
			}
		}

		#endregion

		#region Operations

		public override void ToTreeNode(TreeNode parent)
		{
			TreeNode node = new TreeNode(m_sDescription);
			parent.Nodes.Add(node);
			
			foreach(NOperation operation in m_Operations)
			{
				operation.ToTreeNode(node);
			}
		}
		
		public override void Undo(NElementHistoryService service) 
		{
			// With operations A then B, Undo runs B.Undo and then A.Undo.
			for(int i = m_Operations.Count - 1; i >= 0 ; i--)
			{
				NOperation operation = m_Operations[i];
				operation.Undo(service);
			}
		}
		
		public override void Redo(NElementHistoryService service)
		{
			for(int i = 0; i < m_Operations.Count ; i++)
			{
				NOperation operation = m_Operations[i];
				operation.Redo(service);
			}
		}

		#endregion
		
		#region Fields
		
		internal NOperationList m_Operations;
		
		#endregion
	}
}
