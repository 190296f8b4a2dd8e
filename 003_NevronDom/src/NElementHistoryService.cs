using Nevron.Utility;
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace Nevron.Dom
{
	/// <summary>
	/// NElementHistoryService is the base abstract implementation of an element history service.
	/// It provides event notifications and high level history manipulation routines, 
	/// but leaves the low level details to derived classes. 
	/// </summary>
	public abstract class NElementHistoryService : NService
	{
		#region Fields

		/// <summary>
		/// Transactions under construction are kept on their own stack, so nested StartTransaction
		/// calls build nested transactions and only the outermost commit reaches the undo stack.
		/// </summary>
		internal NOperationStack m_TransactionStack;
		internal NOperationStack m_UndoStack;
		internal NOperationStack m_RedoStack;
		internal int m_MaxUndoLevels;
		/// <summary>
		/// These flags are not serialized, so a deserialized service never starts out in the middle
		/// of an undo or redo.
		/// </summary>
		[NonSerialized]
		internal bool m_IsUndoing;
		[NonSerialized]
		internal bool m_IsRedoing;

		#endregion

		#region Construction

		/// <summary>
		/// Default constructor. Initializes a new instance of NElementHistoryService
		/// and starts it.
		/// Calls Initialize.
		/// </summary>
		public NElementHistoryService() : 
			base(NFR.ServiceElementHistory, true)
		{
			// Both constructors go through Initialize, so the stacks are never null once
			// construction has finished.
			Initialize();
		}
		/// <summary>
		/// Initializes a service instance with a given name and status.
		/// </summary>
		/// <param name="name">Name of the service.</param>
		/// <param name="started">Determines whether the service will be started.</param>
		public NElementHistoryService(string name, bool started) : base(name, started)
		{
			Initialize();
		}

		#endregion

		#region Events

		/// <summary>
		/// Occurs when recording an operation is requested.
		/// The event usually occurs also in anticipation of a recording.
		/// </summary>
		public event EventHandler	OperationRecordingRequested;

		/// <summary>
		/// Occurs when an operation is recorded to any stack.
		/// </summary>
		public event EventHandler	OperationRecorded;

		/// <summary>
		/// Occurs when an Undo operation has been executed.
		/// </summary>
		public event EventHandler	UndoExecuted;

		/// <summary>
		/// Occurs when a Redo operation has been executed.
		/// </summary>
		public event EventHandler	RedoExecuted;

		/// <summary>
		/// Occurs when a transaction has been started.
		/// </summary>
		public event EventHandler	TransactionStarted;

		/// <summary>
		/// Occurs when a transaction has been rolled back.
		/// </summary>
		public event EventHandler	TransactionRolledback;

		/// <summary>
		/// Occurs when a transaction has been commited.
		/// </summary>
		public event EventHandler	TransactionCommited;

		#endregion

		#region Public Methods

		/// <summary>
		/// Operations keep element Guids rather than references, and they resolve them through this
		/// method when they are undone, redone or executed.
		/// </summary>
		public abstract INElement	GetElementFromUniqueId(Guid uid);

		/// <summary>
		/// The lists are cleared first, so calling this again refreshes them instead of appending
		/// to them.
		/// </summary>
		public virtual void DumpToListBoxes(ListBox undoList, ListBox redoList)
		{
			if(undoList == null)
				throw new ArgumentNullException("undoList");
			if(redoList == null)
				throw new ArgumentNullException("redoList");

			undoList.Items.Clear();
			foreach(NOperation operation in this.m_UndoStack)
				undoList.Items.Add(operation.Description);

			redoList.Items.Clear();
			foreach(NOperation operation in this.m_RedoStack)
				redoList.Items.Add(operation.Description);
		}
		/// <summary>
		/// Each stack goes under a single root node, and each operation adds its own subtree, so
		/// transactions can show their nested operations.
		/// </summary>
		public virtual void DumpToTrees(TreeView undoTree, TreeView redoTree)
		{
			if(undoTree == null)
				throw new ArgumentNullException("undoTree");
			if(redoTree == null)
				throw new ArgumentNullException("redoTree");

			//undo
			undoTree.Nodes.Clear();
			TreeNode root = new TreeNode("UndoCommands");
			undoTree.Nodes.Add(root);
			foreach(NOperation operation in this.m_UndoStack)
				operation.ToTreeNode(root);

			//redo
			redoTree.Nodes.Clear();
			root = new TreeNode("RedoCommands");
			redoTree.Nodes.Add(root);
			foreach(NOperation operation in this.m_RedoStack)
				operation.ToTreeNode(root);
		}
		
		/// <summary>
		/// Redo is refused while a transaction is open, because replaying history would mix with
		/// operations that have not been committed yet.
		/// </summary>
		public virtual bool CanRedo()
		{
			if(this.Status != ServiceStatus.Started)
				return false;

			// disables redo while undoing or redoing
			if(this.IsUndoingOrRedoing == true)
				return false;

			return (this.m_RedoStack.Count > 0) && (this.m_TransactionStack.Count == 0);
		}
		/// <summary>
		/// Undo is refused while a transaction is open, for the same reason as in CanRedo.
		/// </summary>
		public virtual bool CanUndo()
		{
			if(this.Status != ServiceStatus.Started)
				return false;

			// disables undo while undoing or redoing
			if(this.IsUndoingOrRedoing == true)
				return false;

			return (this.m_UndoStack.Count > 0) && (this.m_TransactionStack.Count == 0);
		}

		/// <summary>
		/// Recording is blocked during undo and redo, so changes made by replaying an operation are
		/// not recorded as new history.
		/// </summary>
		public virtual bool CanRecord()
		{
			if(this.Status != ServiceStatus.Started)
				return false;

			return !this.IsUndoingOrRedoing;
		}

		/// <summary>
		/// Returns false without changing anything when CanUndo fails. When the operation throws,
		/// the whole history is restarted and false is returned.
		/// </summary>
		public virtual bool Undo()
		{
			if(!this.CanUndo())
				return false;

			try
			{
				// pop the operation to undo it
				this.m_IsUndoing = true;
				NOperation operation = this.m_UndoStack.Pop();
				operation.Undo(this);

				// place the undone operation on the redo stack
				this.m_RedoStack.Push(operation);

				// This line is skipped on an exception, and Restart then resets the flag through
				// OnStop.
				this.m_IsUndoing = false;
			}
			catch(Exception )
			{
				// A failed undo can leave the stacks in a state that no longer matches the
				// document, so all history is discarded.
				this.Restart();
				return false;
			}
		
			// The event fires only after a successful undo, once the flag has been cleared, so
			// handlers can query CanUndo and CanRedo.
			this.OnUndoExecuted();

			return true;
		}
		/// <summary>
		/// This mirrors Undo. A failure restarts the service and returns false.
		/// </summary>
		public virtual bool Redo()
		{
			if(!this.CanRedo())
				return false;

			try
			{
				// pop the operation to redo it
				this.m_IsRedoing = true;
				NOperation operation = this.m_RedoStack.Pop();
				operation.Redo(this);

				// place the redone operation on the undo stack
				this.m_UndoStack.Push(operation);

				// enforce the undo stack depth
				this.m_UndoStack.EnforceDepth(this.m_MaxUndoLevels);

				this.m_IsRedoing = false;
			}
			catch(Exception )
			{
				this.Restart();
				return false;
			}

			this.OnRedoExecuted();

			return true;
		}

		///////////////////////////////////////////////////////////////////////
		// Element

		public virtual void RecordElementPropertyChange(
			string desc,
			INElement element,
			string propertyName)
		{
			// The event fires even when recording is then refused, so listeners see every request,
			// including those made during undo or redo.
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			// The operation is built at record time, so it can capture the element's state before
			// the change that the caller is about to make.
			NElementPropertyChangeOperation operation = new NElementPropertyChangeOperation(
				desc,
				element,
				propertyName);

			this.RecordOperation(operation);
		}
		
		public virtual void RecordElementStateChange(
			string desc,
			INElement element,
			string hint)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NElementStateChangeOperation operation = new NElementStateChangeOperation(
				desc,
				element,
				hint);

			this.RecordOperation(operation);
		}
		
		public virtual void RecordElementStateChange(
			string desc,
			INElement element,
			string[] fieldNames,
			string hint)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NElementStateChangeOperation operation = new NElementStateChangeOperation(
				desc,
				element,
				fieldNames,
				hint);

			this.RecordOperation(operation);
		}

		public virtual void RecordElementAction(
			string desc,
			INElement element)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			// create the operation and record it
			NElementActionOperation operation = new NElementActionOperation(desc, element);
			this.RecordOperation(operation);
		}

		///////////////////////////////////////////////////////////////////////
		// Attribute

		public virtual void RecordAttributePropertyChange(
			string desc,
			INElement element, 
			string attributeName, 
			string propertyName)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NAttributePropertyChangeOperation operation = new NAttributePropertyChangeOperation(
				desc,
				element,
				attributeName,
				propertyName);

			this.RecordOperation(operation);
		}
		public virtual void RecordAttributeStateChange(
			string desc,
			INElement element, 
			string attributeName, 
			string hint)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NAttributeStateChangeOperation operation = new NAttributeStateChangeOperation(
				desc,
				element,
				attributeName,
				hint);

			this.RecordOperation(operation);
		}
		public virtual void RecordAttributeStateChange(
			string desc,
			INElement element, 
			string attributeName, 
			string[] fieldNames, 
			string hint)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NAttributeStateChangeOperation operation = new NAttributeStateChangeOperation(
				desc,
				element,
				attributeName,
				fieldNames,
				hint);

			this.RecordOperation(operation);
		}

		public virtual void RecordAttributeAction(
			string desc,
			INElement element, 
			string attributeName)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			// create the operation and record it
			NAttributeActionOperation operation = new NAttributeActionOperation(desc, element, attributeName);
			this.RecordOperation(operation);
		}



		///////////////////////////////////////////////////////////////////////
		// Composite

		public virtual void RecordInsertElement(
			string desc,
			INElementComposite composite, 
			INElement element, 
			int index)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NInsertElementOperation operation = new NInsertElementOperation(
				desc,
				composite,
				element,
				index);

			this.RecordOperation(operation);
		}

		public virtual void RecordRemoveElement(
			string desc,
			INElementComposite composite, 
			INElement element)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NRemoveElementOperation operation = new NRemoveElementOperation(
				desc,
				composite,
				element);

			this.RecordOperation(operation);
		}

		public virtual void RecordSetElementIndex(
			string desc,
			INElementContainer container, 
			INElement element, 
			int newIndex)
		{
			this.OnOperationRecordingRequested();

			if(!this.CanRecord())
				return;

			NSetElementIndexOperation operation = new NSetElementIndexOperation(
				desc,
				container,
				element, 
				newIndex);

			this.RecordOperation(operation);
		}

		
		/// <summary>
		/// Throws when operation is null, even if recording would have been refused anyway.
		/// </summary>
		public virtual void RecordOperation(NOperation operation)
		{
			if(operation == null)
				throw new ArgumentNullException("operation");

			// only record when the service can record
			if(!this.CanRecord())
				return;
			
			//
			// By default, if the transaction stack is not empty, the
			// operation is added to it instead of the stack for completed
			// operations. This is done to support recording multiple operations
			// in a single transaction (composite operation)
			//
			if(this.m_TransactionStack.Count > 0)
			{
				// add the operation to the transaction
				NTransaction transaction = this.m_TransactionStack.Peek() as NTransaction;
				transaction.Operations.Add(operation);
			}
			else
			{	
				// record the operation
				this.m_UndoStack.Push(operation);
				// enforce the undo stack depth
				this.m_UndoStack.EnforceDepth(this.m_MaxUndoLevels);
				// clear the redo stack
				this.m_RedoStack.Clear();
			}

			// fire event
			this.OnOperationRecorded();
		}

		#region Transaction management 

		/// <summary>
		/// When recording is not possible, no transaction is pushed. The matching Commit or
		/// Rollback then also returns early through the same CanRecord check, so the pair stays
		/// balanced.
		/// </summary>
		public virtual void StartTransaction(string desc)
		{
			// only record when the service can record
			if(!this.CanRecord())
				return;

			NTransaction transaction = new NTransaction(desc);

			// place the transaction on the transaction stack
			this.m_TransactionStack.Push(transaction);

			// fire event
			this.OnStartTransaction();
		}
		/// <summary>
		/// Throws if there is no open transaction. An empty transaction is dropped instead of
		/// recorded. A nested transaction is recorded into its parent through RecordOperation.
		/// </summary>
		public virtual bool Commit()
		{
			if(!this.CanRecord())
				return false;

			if(this.m_TransactionStack.Count == 0)
				throw new InvalidOperationException("StartTransaction - Commit/Rollback pairs must match");

			// pop the transaction 
			NTransaction transaction = (NTransaction)this.m_TransactionStack.Pop();

			//record it if it has sub operations
			if(transaction.Operations.Count > 0)
				this.RecordOperation(transaction);

			// fire event
			this.OnCommit();

			return true;
		}
		/// <summary>
		/// The popped transaction is undone but never pushed to any stack, so its operations are
		/// lost for good.
		/// </summary>
		public virtual void Rollback()
		{
			// only record when the service can record
			if(!this.CanRecord())
				return;

			if(this.m_TransactionStack.Count == 0)
				throw new InvalidOperationException("A transaction must have been started in order to roll it back");

			NTransaction transaction = (NTransaction)this.m_TransactionStack.Pop();

			try
			{
				// set a flag to chek whether we are in the middle
				// of an undo-redo operation
				this.m_IsUndoing = true;

				transaction.Undo(this);

				this.m_IsUndoing = false;
			}

			// if something bad has happened, restart the history service
			catch(Exception)
			{
				// Unlike Undo, a failed rollback still fires TransactionRolledback after the
				// restart.
				this.Restart();
			}

			this.OnRollback();
		}

		#endregion

		#endregion

		#region Overrides

		/// <summary>
		/// Called when the Stop method is called on the service. 
		/// If overridden, the NService.OnStop method must be called.
		/// </summary>
		protected override void OnStop()
		{
			// Stopping discards all history, including open transactions. Restart relies on this
			// after a failure.
			this.m_TransactionStack.Clear();
			this.m_UndoStack.Clear();
			this.m_RedoStack.Clear();
			this.m_IsRedoing = false;
			this.m_IsUndoing = false;

			base.OnStop ();
		}

		#endregion

		#region Event Invocators

		/// <summary>
		/// Fires when an operation recording is requested.
		/// The event is fired by derived classes to indicate
		/// requests for recording.
		/// </summary>
		protected virtual void OnOperationRecordingRequested()
		{
			if(this.OperationRecordingRequested != null)
				this.OperationRecordingRequested(this, null);
		}
		/// <summary>
		/// Fires when an operation is recorded to any stack.
		/// </summary>
		protected virtual void OnOperationRecorded()
		{
			if(this.OperationRecorded != null)
				this.OperationRecorded(this, null);
		}
		/// <summary>
		/// Fires when an Undo() has been executed.
		/// </summary>
		protected virtual void OnUndoExecuted()
		{
			if(this.UndoExecuted != null)
				this.UndoExecuted(this, null);
		}
		/// <summary>
		/// Fires when a Redo() has been executed.
		/// </summary>
		protected virtual void OnRedoExecuted()
		{
			if(this.RedoExecuted != null)
				this.RedoExecuted(this, null);
		}
		/// <summary>
		/// Fires when a transaction has been started by a call
		/// to StartTransaction().
		/// </summary>
		protected virtual void OnStartTransaction()
		{
			if(this.TransactionStarted != null)
				this.TransactionStarted(this, null);
		}
		/// <summary>
		/// Fires when a transaction has been commited by a call
		/// to Commit().
		/// </summary>
		protected virtual void OnCommit()
		{
			if(this.TransactionCommited != null)
				this.TransactionCommited(this, null);
		}
		/// <summary>
		/// Fires when a transaction has been rolled back by a call
		/// to Rollback().
		/// </summary>
		protected virtual void OnRollback()
		{
			if(this.TransactionRolledback != null)
				this.TransactionRolledback(this, null);
		}

		#endregion

		#region Properties

		// Max Undo Levels

		/// <summary>
		/// Gets or sets the maximum undo operations.
		/// </summary>
		[Browsable(false)]
		public int MaxUndoLevels
		{
			get
			{
				return this.m_MaxUndoLevels;
			}
			set
			{
				// Zero and negative values are rejected. Lowering the value trims the existing
				// undo stack immediately.
				if(value <= 0)
					throw new ArgumentOutOfRangeException("value must be larger than 0");

				this.m_MaxUndoLevels = value;
				this.m_UndoStack.EnforceDepth(this.m_MaxUndoLevels);
			}
		}

		// Stacks
		
		/// <summary>
		/// Gets the stack of completed operations.
		/// </summary>
		[Browsable(false)]
		public NOperationStack UndoStack
		{
			get
			{
				return this.m_UndoStack;
			}
		}
		/// <summary>
		/// Gets the stack of undone operations.
		/// </summary>
		[Browsable(false)]
		public NOperationStack RedoStack
		{
			get
			{
				return this.m_RedoStack;
			}
		}
		/// <summary>
		/// Gets the stack of partialy completed transactions,
		/// e.i. the transactions under construction.
		/// </summary>
		[Browsable(false)]
		public NOperationStack TransactionStack
		{
			get
			{
				return this.m_TransactionStack;
			}
		}

		// Flags

		/// <summary>
		/// Gets whether undo is in progress.
		/// </summary>
		[Browsable(false)]
		public bool IsUndoing
		{
			get
			{
				return this.m_IsUndoing;
			}
		}
		/// <summary>
		/// Gets whether redo is in progress.
		/// </summary>
		[Browsable(false)]
		public bool IsRedoing
		{
			get
			{
				return m_IsRedoing;
			}
		}
		/// <summary>
		/// Gets whether undo or redo is in progress.
		/// </summary>
		[Browsable(false)]
		public bool IsUndoingOrRedoing
		{
			get
			{
				return (m_IsUndoing || m_IsRedoing);
			}
		}

		#endregion
		
		#region Private 

		/// <summary>
		/// Performs the initialization for all constructors.
		/// </summary>
		private void Initialize()
		{
			// New services keep 100 undo levels until MaxUndoLevels is set.
			this.m_MaxUndoLevels = 100;

			this.m_TransactionStack = new NOperationStack();
			this.m_UndoStack = new NOperationStack();
			this.m_RedoStack = new NOperationStack();
			this.m_IsUndoing = false;
			this.m_IsRedoing = false;
		}

		#endregion

	}
}
