/*
 * Manages an ordered list of child nodes with checked insertion and removal. Each change first
 * asks the virtual CanInsertChild or CanRemoveChild, then runs the before and after hooks around
 * the list update. It also sets or clears a reference-holding child's references to this parent.
 */
using System;
using System.Windows.Forms;
using System.Drawing.Design;

using Nevron.Dom;
using Nevron.Utility;
using Nevron.GraphicsCore;

 namespace Nevron.UI
{
	#region NUINodeComposite
	public abstract class NUINodeComposite : NUINodeContainer, INUINodeComposite
	{
		#region Constructors

		public NUINodeComposite()
		{
		}

		#endregion

		#region Public Methods

		public void AddChild(Nevron.Dom.INNode node)
		{
			this.InsertChild(m_arrChildren.Count, node);
		}
		public void InsertChild(int index, Nevron.Dom.INNode node)
		{
			// A rejected node throws InvalidOperationException. The base check throws
			// ArgumentNullException for null.
			if (!this.CanInsertChild(index, node))
				throw new InvalidOperationException("The specified node cannot be inserted at index: " + index);

			OnInserting(index, node);

			m_arrChildren.Insert(index, node);

			// References are set after the insert and before OnInserted, so OnInserted sees a
			// fully attached child.
			if (node is INReferenceHolder)
				(node as INReferenceHolder).UpdateReferences(this);

			OnInserted(index, node);
		}
		public virtual bool CanInsertChild(int index, Nevron.Dom.INNode node)
		{
			if (node == null)
				throw new ArgumentNullException("node");

			return true;
		}

		public void RemoveChild(Nevron.Dom.INNode node)
		{
			int index = m_arrChildren.IndexOf(node);
			if (index == -1)
				throw new ArgumentException("The specified node is not a child of this composite node", "node");

			this.RemoveChildAt(index);
		}
		public void RemoveChildAt(int index)
		{
			// Any index outside 0 to Count - 1 throws, and so does any index on an empty list.
			if (index < 0 || index > m_arrChildren.Count - 1)
				throw new IndexOutOfRangeException();

			Nevron.Dom.INNode node = m_arrChildren[index] as INNode;

			if (!this.CanRemoveChild(node))
				throw new InvalidOperationException("The node at index: " + index + " cannot be removed");

			OnRemoving(node);

			if (node is INReferenceHolder)
				(node as INReferenceHolder).UpdateReferences(null);

			m_arrChildren.RemoveAt(index);

			OnRemoved(node);
		}
		public void RemoveAllChildren()
		{
			int count = m_arrChildren.Count;
			if (count == 0)
				return;

			// All children are checked before any is removed, so a veto leaves the list intact.
			for (int i = 0; i < count; i++)
			{
				Nevron.Dom.INNode node = m_arrChildren[i] as INNode;

				if (!this.CanRemoveChild(node))
					throw new InvalidOperationException("The node at index: " + i + " cannot be removed");
			}

			this.OnStartRemoveAll();

			try
			{
				// Removing from the end keeps the remaining indexes valid. If a removal throws,
				// OnAbortRemoveAll runs, already removed children stay removed, and OnEndRemoveAll
				// is skipped.
				for (int i = count - 1; i >= 0; i--)
					this.RemoveChildAt(i);
			}
			catch (Exception)
			{
				this.OnAbortRemoveAll();
				return;
			}

			this.OnEndRemoveAll();
		}

		public virtual bool CanRemoveChild(Nevron.Dom.INNode node)
		{
			if (node == null)
				throw new ArgumentNullException("node");

			return true;
		}
		#endregion
	}
	#endregion
}
