/*
 * Base class for history operations. Each operation keeps a description, replays itself against an
 * NElementHistoryService, and can add itself as a node to a WinForms tree.
 */
using System.Windows.Forms;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Base class for usage in an element history service
	/// </summary>
	public abstract class NOperation
	{
		#region Constructors

		public NOperation(string description)
		{
			m_sDescription = description;
		}

		#endregion

		#region Public Properties

		public string Description
		{
			get
			{
				return m_sDescription;
			}
			set
			{
				m_sDescription = value;
			}
		}

		#endregion	// Public Properties

		#region Public Methods

        /// <summary>
        /// Undo and Redo both default to Execute, so a subclass whose Execute swaps state, such as
        /// the attribute property change, needs only one method. The base Execute does nothing.
        /// </summary>
        public virtual void Undo(NElementHistoryService service)
        {
            Execute(service);
        }

        public virtual void Redo(NElementHistoryService service)
        {
            Execute(service);
        }

        public virtual void Execute(NElementHistoryService service)
        {
        }

        /// <summary>
        /// Adds one leaf labelled with the description; NTransaction overrides this to nest its
        /// child operations.
        /// </summary>
        public virtual void ToTreeNode(TreeNode parent)
        {
			TreeNode node = new TreeNode(m_sDescription);
			parent.Nodes.Add(node);
		}

		#endregion	// Public Methods

		#region Fields

		internal string m_sDescription;
		#endregion	//Fields

	}
}
