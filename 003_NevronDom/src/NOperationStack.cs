/*
 * A last-in-first-out stack of operations whose top is the last list element.
 */
using System;

using Nevron.Utility;

namespace Nevron.Dom
{
	public class NOperationStack : NOperationList
	{
		#region Constructors

		public NOperationStack()
		{
		}
		
		#endregion

		#region Public Methods

		// EnforceDepth(depth)
		public void EnforceDepth(int depth)
		{
			// Trimming removes the oldest operations from the front. Example: with Count 5 and
			// depth 3, two are removed at index 0, keeping the three newest.
			if (depth >= Count)
				return;

			int operations_to_remove = Count - depth;
			
			for (int i = 0; i < operations_to_remove; i++)
				RemoveAt(0);
		}
		// Push(operation)
		public void Push(NOperation operation)
		{
			if (operation == null)
				throw new ArgumentNullException("operation");

			Add(operation);
		}
		// Pop()
		public NOperation Pop()
		{
			// Pop and Peek return null on an empty stack instead of throwing.
			if (Count == 0)
				return null;

			// get the operation that is about to be popped
			NOperation operation = Peek();

			RemoveAt(Count - 1);
			
			return operation;
		}
		// Peek()
		public NOperation Peek()
		{
			if (Count == 0)
				return null;
			
			return this[Count - 1];
		}

		#endregion
	}
}
