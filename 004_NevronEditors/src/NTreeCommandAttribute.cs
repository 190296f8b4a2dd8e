using System;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;
using Nevron.Dom;

namespace Nevron.Editors
{
	#region NTreeEventInfo

	/// <summary>
	/// This structure holds information about the NTreeCommand event.
	/// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public struct NTreeEventInfo
	{
		/// <summary>
		/// Specifies the NDomTreeNodeBuilder instance used by the NDomTreeEditorUC to create NDomTreeNode instances.
		/// </summary>
		public NDomTreeNodeBuilder		TreeNodeBuilder;
		/// <summary>
		/// Specifies the System.Windows.Forms.TreeView instance associated with the NDomTreeEditorUC.
		/// </summary>
		public TreeView					TreeView;

		/// <summary>
		/// Constructor
		/// </summary>
		public NTreeEventInfo(NDomTreeNodeBuilder treeNodeBuilder, TreeView treeView)
		{
			// Both fields must be assigned here because a struct constructor has to set every
			// field before returning.
			TreeNodeBuilder = treeNodeBuilder;
			TreeView = treeView;
		}
	}
	#endregion

	#region NTreeCommand

	/// <summary>
	/// Derived from NCommand, NTreeCommand is the most basic command that can manipulate
	/// both an NDomElement instance, and a NDomTreeNode instance. Every time you write a command, which 
	/// creates, destroys, queries, selects, saves, opens or performs any operation on a node, you 
	/// should derive that command from NTreeCommand and implement the OnExecute and OnCanExecute 
	/// methods.
	/// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class NTreeCommand : NStudioCommand
	{
		/// <summary>
		/// Called by the associated NDomTreeEditorUC to determine whether this command can be executed.
		/// </summary>
		/// <param name="info">Structure of type NTreeEventInfo specifying information about the NTreeCommand event.</param>
		/// <returns>System.Boolean specifying whether the command can be executed</returns>
		public abstract bool CanExecute(ref NTreeEventInfo info);
		
		/// <summary>
		/// Called by the associated NDomTreeEditorUC to request execution of the command.
		/// </summary>
		/// <param name="info">Structure of type NTreeEventInfo specifying information about the NTreeCommand event.</param>
		public abstract void Execute(ref NTreeEventInfo info);
		
		/// <summary>
		/// Initializes a new instance of the NTreeCommand class given command tooltip.
		/// </summary>
		/// <param name="tooltipText">Command tooltip text</param>
		public NTreeCommand(string tooltipText) : base(tooltipText)
		{
		}
	}
	#endregion
}
