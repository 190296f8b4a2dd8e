using System;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Xml;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Base class for all visual composite objects like NControl, NUIPage, NContentFlow, etc.
	/// </summary>
	public class NUIElementContainer : NUIElement, INUIElementContainer
	{
		#region Constructors

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NUIElementContainer()
		{
		}

		/// <summary>
		/// Pixels by which a child's bounds are inflated before the clip test in painting.
		/// </summary>
		internal const int InflateValue = 1;

		#endregion

		#region Public Methods

		/// <summary>
		/// This method is used to perform explicit layout of this container.
		/// </summary>
		public void PerformLayout()
		{
			// Layout is skipped while the element is suspended, while it is still being
			// constructed, or while SuspendLayout calls are outstanding. No work is queued, so
			// after resuming, callers that want layout must ask for it again, for example with
			// ResumeLayout(true).
			if(m_SuspendCount > 0 || m_State[NElementStateMasks.m_iStateConstructing] || m_iLayoutSuspended > 0) 
				return;

			// Suspend raises the layout counter, so PerformLayout calls made during
			// PerformLayoutCore return at once. Without it, a child's bounds change during layout
			// could re-enter layout on this container.
			Suspend();
			
			PerformLayoutCore();

			// Resuming with false balances the Suspend above without running layout a second time.
			// PerformLayoutCore has already run.
			Resume(false);
		}
		/// <summary>
		/// This method is used to resume the layout depending on the value of the PerformLayout property
		/// </summary>
		public void ResumeLayout()
		{
			this.ResumeLayout(false);
		}
        /// <summary>
        /// This method is called when layout is requested from a specific child of this container.
        /// </summary>
        /// <param name="target">The child that requested layout.</param>
        public void OnLayoutRequested(INLayoutableElement target)
        {
            // Requests made while suspended are dropped rather than remembered.
            if (this.IsSuspended)
            {
                return;
            }

            if (!this.AutoLayout)
            {
                return;
            }

            // A nested container hands the request upward. Only the topmost container talks to the
            // host or lays out, so one request leads to a single layout pass from the root.
            if (this.ParentNode is INUIElementContainer)
            {
                (this.ParentNode as INUIElementContainer).OnLayoutRequested(target);
                return;
            }

            INUIElementHost host = this.Host;
            if (host != null)
            {
                // With a host, the host decides when layout happens. Without one, this container
                // lays itself out and repaints at once.
                this.Host.OnLayoutRequested();
            }
            else
            {
                this.PerformLayout();
                this.Invalidate();
            }
        }
		/// <summary>
		/// This method is used to resume the layout depending on the value of the performLayout parameter
		/// </summary>
		public void ResumeLayout(bool performLayout)
		{
			// The counter is clamped at zero, so an unmatched ResumeLayout does nothing. Without
			// the clamp, a later SuspendLayout would fail to suspend.
			m_iLayoutSuspended--;
			m_iLayoutSuspended = Math.Max(0, m_iLayoutSuspended);

			// Only the outermost resume may lay out. With two nested SuspendLayout calls, the
			// first ResumeLayout(true) leaves the counter at 1 and returns.
			if(m_iLayoutSuspended > 0 || m_SuspendCount > 0) return;

			if(performLayout) 
				this.PerformLayout();
		}
		/// <summary>
		/// This method is used to suspend sizing and moving.
		/// </summary>
		public void SuspendLayout()
		{
			m_iLayoutSuspended++;
		}
		/// <summary>
		/// Gets the name of the specified attribute.
		/// </summary>
		/// <param name="attribute">The attribute whose name is requested.</param>
		/// <returns>The name of the attribute.</returns>
		public override string GetAttributeName(INAttribute attribute)
		{
			// The comparison is by reference, so only this container's own Padding instance gets
			// the name "Padding". An equal but separate padding object falls through to the base.
			if(attribute == this.Padding)
				return "Padding";

			return base.GetAttributeName(attribute);
		}
		/// <summary>
		/// Called when a property of an attribute has changed.
		/// </summary>
		/// <param name="attributeFullName">The full name of the attribute.</param>
		/// <param name="propertyName">The name of the changed property.</param>
		public override void OnAttributePropertyChanged(string attributeFullName, string propertyName)
		{
			base.OnAttributePropertyChanged(attributeFullName, propertyName);

			// Any change to any attribute property triggers layout, not just padding changes.
			this.PerformLayout();
		}
        /// <summary>
        /// Returns the container's children.
        /// </summary>
        /// <returns>An array of immediate children.</returns>
        public NNodeList Children(INFilter filter)
        {
            if (filter == null)
            {
                // With no filter, the new list is built from every child.
                return new NNodeList(m_arrChildren);
            }

            NNodeList list = new NNodeList();
            int count = m_arrChildren.Count;
            for (int i = 0; i < count; i++)
            {
                INNode node = (INNode)m_arrChildren[i];

                if (filter.Filter(node))
                {
                    list.Add(node);
                }
            }
            return list;
        }
		/// <summary>
		/// Gets an enumerator that will enumerate all nodes.
		/// </summary>
		/// <param name="filter"></param>
		/// <returns></returns>
		public virtual NNodeEnumerator GetEnumerator(INFilter filter)
		{
			return new NNodeEnumerator(this, filter);
		}
		/// <summary>
		/// Gets an enumerator that will enumerate all nodes.
		/// </summary>
		/// <returns></returns>
		public virtual IEnumerator GetEnumerator()
		{
			return new NNodeEnumerator(this, null);
		}
		/// <summary>
		/// Returns the zero based index of the specified child.
		/// </summary>
		/// <param name="node"></param>
		/// <returns></returns>
		public int IndexOfChild(INNode node)
		{
			return m_arrChildren.IndexOf(node);
		}
		/// <summary>
		/// Accumulates the node's children to the specified list
		/// </summary>
		/// <param name="list">The list to accumulate to.</param>
		/// <param name="filter">The filter to apply.</param>
        public void AccumulateChildren(INFilter filter, NNodeList list)
		{
			if(list == null)
				throw new ArgumentNullException("list");

            if (filter == null)
			{
				// With no filter, every child is appended in order. Existing contents of the list
				// are kept.
				list.AddRange(m_arrChildren);
				return;
			}

            for (int i = 0, c = m_arrChildren.Count; i < c; i++)
			{
                INNode node = (INNode)m_arrChildren[i];

                if (filter.Filter(node))
				{
					list.Add(node);
				}
			}
		}
        /// <summary>
        /// Returns all the container's descendants for the specified depth of the tree.
        /// </summary>
        /// <param name="depth">The depth of the tree to search. -1 means search infinite depth.</param>
        /// <returns>List of elements found.</returns>
        public NNodeList Descendants(INFilter filter, int depth)
		{
            NNodeList list = new NNodeList();

            AccumulateDescendants(filter, depth, list);

			return list;
		}
		/// <summary>
		/// The method determines whether the given node is a child of this container.
		/// </summary>
		/// <param name="node">The node to check.</param>
		/// <returns>True if the given node is found in the child nodes list.</returns>
		public bool IsChild(INNode node)
		{
			return m_arrChildren.Contains(node);
		}
		/// <summary>
		/// Returns the number of children of this container.
		/// </summary>
		/// <returns>The number of children in this container.</returns>
        public int ChildrenCount(INFilter filter)
		{
			if(filter == null) return m_arrChildren.Count;

            int c = m_arrChildren.Count;
            int count = 0;
			for(int i = 0; i < c; i++)
			{
				if(filter.Filter(m_arrChildren[i]))
					count++;
			}

			return count;
		}
		/// <summary>
		/// Moves the given node to the specified position in the list of children
		/// </summary>
		/// <param name="node">The node to move.</param>
		/// <param name="index">The new index of the node.</param>
		/// <returns>The node's old index.</returns>
		public int SetChildIndex(INNode node, int index)
		{
			if(!m_arrChildren.Contains(node))
				throw new ArgumentException("The specified node is not a child of this container", "node");

			// The valid range is 0 to Count-1. The node is already in the list, so the largest
			// valid index is the last slot, not Count.
			if(index < 0 || index > m_arrChildren.Count - 1)
				throw new IndexOutOfRangeException("index");

			int oldIndex = m_arrChildren.IndexOf(node);

			if(index == oldIndex)
				return oldIndex;
			
			this.OnIndexChanging(node, oldIndex, index);
			
			// The two entries are swapped, not shifted. For the children A,B,C,D, moving A to
			// index 2 gives C,B,A,D, so the child that was at the target index takes the old
			// index.
			object objBuffer = m_arrChildren[index];
			m_arrChildren[index] = node;
			m_arrChildren[oldIndex] = objBuffer;
			
			// Here the arguments are passed as (new index, old index), matching the
			// curIndex/oldIndex parameter order of OnIndexChanged.
			this.OnIndexChanged(node, index, oldIndex);

			return oldIndex;
		}
		/// <summary>
		/// The method determines whether the given node is an immediate or recursive son of this container.
		/// </summary>
		/// <param name="node">The node to check.</param>
		/// <param name="depth">The depth of the tree to search. -1 means search infinite depth.</param>
		/// <returns>True if the given node is found in the child nodes list.</returns>
		public bool IsDescendant(INNode node, int depth)
		{
			// Depth counts levels below the direct children. With depth 0 only the direct children
			// are checked, with depth 1 their children as well, and -1 never runs out.
			if(m_arrChildren.Contains(node))
				return true;
			if(depth == 0)
				return false;
			if(depth != -1) 
				depth--;

			int count = m_arrChildren.Count;
			for(int i = 0; i < count; i++)
			{
				INNodeContainer nc = m_arrChildren[i] as INNodeContainer;
				if(nc == null) continue;

				if(nc.IsDescendant(node, depth))
					return true;
			}

			return false;
		}
		/// <summary>
		/// Returns the number of recursive descendant elements of this composite.
		/// </summary>
		/// <param name="filter">The filter to apply.</param>
		/// <param name="depth">The depth of the tree to search. -1 means search infinite depth.</param>
		/// <returns>The number of recursive descendant elements of this composite.</returns>
        public int DescendantsCount(INFilter filter, int depth)
		{
			// With depth 0 only the direct children are counted. At greater depths each nested
			// container adds its own count, including its children, so the total covers every
			// level searched.
			if(depth == 0)
				return ChildrenCount(filter);
			if(depth != -1) depth--;
			
			//count the immediate children
			int count = this.ChildrenCount(filter);

			//get the number of children of each sub-composite 
			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				INNodeContainer composite = m_arrChildren[i] as INNodeContainer;
				if(composite != null) 
					count += composite.DescendantsCount(filter, depth);
			}

			return count;
		}
		/// <summary>
		/// Gets a child node at a given index,
		/// </summary>
		/// <param name="index">The index of the child.</param>
		/// <returns>The child node at the specified index.</returns>
		public INNode GetChildAt(int index)
		{
			return (INNode)m_arrChildren[index];
		}
		/// <summary>
		/// Accumulates the container's descendants for the specified depth of the tree.
		/// </summary>
		/// <param name="list">A list to accumulate to.</param>
        /// <param name="depth">Specifies the depth of the tree to search. -1 means search infinite depth.</param>
		/// <param name="filter">The filter to apply.</param>
        public void AccumulateDescendants(INFilter filter, int depth, NNodeList list)
		{
			// Depth works as in IsDescendant. At depth 0 only the filtered direct children are
			// added.
			if(depth == 0)
			{
                AccumulateChildren(filter, list);
                return;
			}
			if(depth != -1) 
				depth--;

			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
                INNode node = m_arrChildren[i] as INNode;
                if (node != null)
				{
                    // A node that fails the filter is left out, but the search still goes into its
                    // children. The filter picks nodes; it does not prune the tree.
                    if (filter == null || filter.Filter(node))
					{
                        list.Add(node);
					}

                    INNodeContainer composite = node as INNodeContainer;
					if(composite != null)
                		composite.AccumulateDescendants(filter, depth, list);
				}
			}
		}
		/// <summary>
		/// Called when a child submits notification for property changing.
		/// </summary>
		/// <param name="sender">The child submitted notification.</param>
		/// <param name="e">Additional information about how the property will change.</param>
		public virtual void OnChildPropertyChanging(INUINode sender, NPropertyChangingEventArgs e)
		{
		}
		/// <summary>
		/// Called when a child submits notification for property changed.
		/// </summary>
		/// <param name="sender">The child submitted notification.</param>
		/// <param name="e">Additional information about the change that occurred.</param>
		public virtual void OnChildPropertyChanged(INUINode sender, NPropertyChangedEventArgs e)
		{
			// Any property change of a child marks this container's preferred size dirty, so it is
			// measured again.
			this.SetNodeState(NElementStateMasks.m_iStatePrefferedSizeDirty, true);
		}
		/// <summary>
		/// Called when the child's context menu was requested.
		/// </summary>
		/// <param name="sender">The child that is submitting notification.</param>
		/// <param name="e">Information about the requested context menu.</param>
        public virtual void OnChildContextMenuRequested(INUINode sender, NContextMenuEventArgs e)
		{
		}
		/// <summary>
		/// Adds a new child.
		/// </summary>
		/// <param name="node">The child to insert.</param>
		public void AddChild(INNode node)
		{
			int index = m_arrChildren.Count;
			if(m_arrChildren.Contains(node))
				index--;
			this.InsertChild(index, node);
		}
		/// <summary>
		/// Inserts a new child at the specified index.
		/// </summary>
		/// <param name="index">The index at which to insert the new child.</param>
		/// <param name="node">The new child node to insert.</param>
		public void InsertChild(int index, INNode node)
		{
			// CanInsertChild throws on null and refuses anything that is not an INUINode.
			// Overrides can narrow this further.
			if(!this.CanInsertChild(index, node))
				throw new InvalidOperationException("The specified node cannot be inserted at index: " + index.ToString());

			// A node owned by another container is removed from it first. This raises that
			// container's removal notifications and layout before this insertion starts. If the
			// node is already a child here, it is removed and inserted again, and the index refers
			// to the list after the removal.
			this.CheckPreviousParent(node);

			this.OnInserting(index, node);

			//add the child
			m_arrChildren.Insert(index, node);

			//Model.UpdateReferences
			INReferenceHolder referenceHolder = node as INReferenceHolder;
			if(referenceHolder != null)
			{
				// References are updated after the node is in the list and before OnInserted.
				// Handlers of OnInserted therefore see a node that is already linked to this
				// container.
				referenceHolder.UpdateReferences(this);
			}

			this.OnInserted(index, node);
		}
		/// <summary>
		/// Determines whether the given node can be inserted at the specified index.
		/// </summary>
		/// <param name="index">The index to check for.</param>
		/// <param name="node">The node to check.</param>
		/// <returns>True if the node can be inserted.</returns>
		public virtual bool CanInsertChild(int index, INNode node)
		{
			if(node == null)
				throw new ArgumentNullException("node");
			return (node is INUINode);
		}
		/// <summary>
		/// Removes the specified child.
		/// </summary>
		/// <param name="node">The child to remove.</param>
		public void RemoveChild(INNode node)
		{
			int index = m_arrChildren.IndexOf(node);

			if(index == -1)
				throw new ArgumentException("The specified node is not a child of this composite node", "node");

			this.RemoveChildAt(index);
		}
		/// <summary>
		/// Removes the child at the specified index.
		/// </summary>
		/// <param name="index">Specifies the zero based index of the node to remove</param>
		public void RemoveChildAt(int index)
		{
			// Out-of-range indexes throw IndexOutOfRangeException, not
			// ArgumentOutOfRangeException.
			if(index < 0 || index > m_arrChildren.Count - 1)
				throw new IndexOutOfRangeException();

			INNode node = (INNode)m_arrChildren[index];

			if(!this.CanRemoveChild(node))
				throw new InvalidOperationException("The node at index: " + index.ToString() + " cannot be removed");

			this.OnRemoving(node);

			//Model.UpdateReferences
			INReferenceHolder referenceHolder = node as INReferenceHolder;
			if(referenceHolder != null)
			{
				// The node's references are cleared before it leaves the list, while OnRemoving
				// has already run with the node still present.
				referenceHolder.UpdateReferences(null);
			}

			//remove the child
			m_arrChildren.RemoveAt(index);

			this.OnRemoved(node);
		}
		/// <summary>
		/// Removes all the childern.
		/// </summary>
		public void RemoveAllChildren()
		{
			int count = m_arrChildren.Count;
			if(count == 0)
				return;

			//check whether the children can be removed
			for(int i = 0; i < count; i++)
			{
				INNode node = (INNode)m_arrChildren[i];
				if(!this.CanRemoveChild(node))
					throw new InvalidOperationException("The node at index: " + i.ToString() + " cannot be removed");
			}

			//fire on removal of all nodes
			this.OnStartRemoveAll();
			
			// Removal runs from the last child to the first, so the remaining indexes stay valid
			// as entries are removed.
			try
			{
				for(int i = count - 1; i >= 0; i--)
				{
					this.RemoveChildAt(i);
				}
			}
			catch(Exception)
			{
				this.OnAbortRemoveAll();
				return;
			}

			//end remove all
			this.OnEndRemoveAll();
		}
		/// <summary>
		/// Determines whether the given node can be removed.
		/// </summary>
		/// <param name="node">The node to remove.</param>
		/// <returns>True to remove the node.</returns>
		public virtual bool CanRemoveChild(INNode node)
		{
			if(node == null)
				throw new ArgumentNullException("node");
			return true;
		}
		/// <summary>
		/// Searches for a child with the specified id and returns it if found.
		/// </summary>
		/// <param name="id">The identifier to look up for.</param>
		/// <returns>The element with the specified identifier.</returns>
		public INElement GetChildFromId(int id)
		{
			int count = m_arrChildren.Count;
			for(int i = 0; i < count; i++)
			{
				// The cast assumes every child is an INElement. Any other child throws
				// InvalidCastException.
				INElement element = (INElement)m_arrChildren[i];
				if(element.Id == id) return element;
			}
			return null;
		}
		/// <summary>
		/// Searches for a child with the specified unique id and returns it if found.
		/// </summary>
		/// <param name="uid">The unique identifier to look up for.</param>
		/// <returns>The element with the specified unique identifier.</returns>
		public INElement GetChildFromUniqueId(Guid uid)
		{
			int count = m_arrChildren.Count;
			for(int i = 0; i < count; i++)
			{
				INElement element = (INElement)m_arrChildren[i];
				if(element.UniqueId == uid) return element;
			}
			return null;
		}
		/// <summary>
		/// Searches for a descendant with the specified id and returns it if found.
		/// </summary>
		/// <param name="id">The identifier to look up for.</param>
		/// <param name="depth">The depth of the tree to search. -1 means search infinite depth.</param>
		/// <returns>The element with the specified identifier.</returns>
		public INElement GetDescendantFromId(int id, int depth)
		{
			// A direct child wins over a match deeper down, and children are searched depth-first
			// in list order. With duplicate ids, the first match found is returned.
			INElement element = GetChildFromId(id);
			if(depth == 0 || element != null) 
				return element;
			if(depth != -1) depth--;

			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				INElementContainer container = m_arrChildren[i] as INElementContainer;
				if(container == null) continue;

				element = container.GetDescendantFromId(id, depth);
				if(element != null) return element;
			}
			return null;
		}
		/// <summary>
		/// Searches for a descendant with the specified unique id and returns it if found.
		/// </summary>
		/// <param name="uid">The unique identifier to look up for.</param>
		/// <param name="depth">The depth of the tree to search. -1 means search infinite depth.</param>
		/// <returns>The element with the specified unique identifier.</returns>
		public INElement GetDescendantFromUniqueId(Guid uid, int depth)
		{
			INElement element = GetChildFromUniqueId(uid);
			if(depth == 0 || element != null) 
				return element;
			if(depth != -1) depth--;

			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				INElementContainer container = m_arrChildren[i] as INElementContainer;
				if(container == null) continue;

				element = container.GetDescendantFromUniqueId(uid, depth);
				if(element != null) return element;
			}
			return null;
		}
		/// <summary>
		/// Called by the model when a reference update is required.
		/// </summary>
		/// <param name="provider">The provider of the reference.</param>
		public override void UpdateReferences(INReferenceProvider provider)
		{
			base.UpdateReferences (provider);

			//Model.UpdateReferences
			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				// Every child is expected to be an INReferenceHolder. The children are told to
				// refer to this container, not to the provider.
				INReferenceHolder holder = (INReferenceHolder)m_arrChildren[i];
				holder.UpdateReferences(this);
			}
		}
        /// <summary>
        /// This method is called when the mouse cursor needs to be queried.
        /// </summary>
        /// <param name="pt">Current mouse position.</param>
        /// <returns>Cursor to display or null to use Windows query mechanism.</returns>
        public override Cursor QueryCursor(Point pt)
        {
            // A point outside this element gives null, so the caller falls back to the Windows
            // cursor lookup.
            if (!this.HitTest(pt, NHitTestContext.Default))
            {
                return null;
            }

            INMouseInputElement child = this.ChildFromPoint(pt);
            if (child == null)
            {
                return this.Cursor;
            }
            Cursor cursor = child.QueryCursor(pt);
            // A child that asks for the default cursor inherits this container's cursor instead.
            if (cursor == Cursors.Default)
            {
                return this.Cursor;
            }
            return cursor;
        }
		/// <summary>
		/// This method is used to suspend sizing and moving, repainting, computing of preffered sizes and moving of children.
		/// </summary>
		public override void Suspend()
		{
			// Layout is suspended before the base suspends. Resume undoes the two steps in reverse
			// order, so the base is resumed before layout may run.
			this.SuspendLayout();
			base.Suspend();
		}
		/// <summary>
		/// This method is used to resume sizing and moving , repainting, computing of preffered sizes and moving of children.
		/// </summary>
		/// <param name="update">Determines whether to perform layout.</param>
		public override void Resume(bool update)
		{
			base.Resume(update);
			this.ResumeLayout(update);
		}
		#endregion

		#region Protected Methods

		/// <summary>
		/// Called when the layout needs to be performed.
		/// </summary>
		protected virtual void PerformLayoutCore()
		{
			// This container sizes itself first, then its children, and only then arranges them.
			// Placement therefore uses the final sizes.
			if(this.AutoSizeMask != AutoSizeMask.None) 
				this.PerformAutoSize();
			
			//commit the children autosize
			this.AutoSizeChildren();

			//perform the child layout
            INLayoutEngine layoutEngine = this.LayoutEngine;
            if (layoutEngine != null)
            {
                layoutEngine.Layout(this);
            }
            else
            {
                // Without a layout engine, children are not positioned. Only nested containers are
                // asked to lay out their own contents.
                this.LayoutContainers();
            }
		}
		/// <summary>
		/// Called before the given node is inserted at the specified index.
		/// </summary>
		/// <param name="index">The index at which the node will be inserted.</param>
		/// <param name="node">the node that will be inserted.</param>
        protected virtual void OnInserting(int index, INNode node)
		{
		}
		/// <summary>
		/// Called after the given node was inserted at the specified index.
		/// </summary>
		/// <param name="index">The index at which the node was inserted.</param>
		/// <param name="node">The inserted node.</param>
        protected virtual void OnInserted(int index, INNode node)
		{
			this.SetNodeState(NElementStateMasks.m_iStatePrefferedSizeDirty, true);

			//notify the event sink service if any
			if(m_EventSinkService != null) 
			{
				// The sink is given this container's parent, not this container.
				m_EventSinkService.FireNodeInserted(this.ParentNode, node);
			}

			//call the on parent changed on UINode
			NUINode un = node as NUINode;
			if(un != null)
				un.OnParentNodeChanged(EventArgs.Empty);

			// Insertion lays out only when AutoLayout is set, whereas removal always calls
			// PerformLayout, which still respects suspension.
			if(this.AutoLayout)
				this.PerformLayout();

			//fire the node inserted event
			NNodeEventHandler inserted = (NNodeEventHandler)this.Events[EventChildInserted];
			if(inserted != null)
			{
				NNodeEventArgs ea = new NNodeEventArgs(node);
				inserted(this, ea);
			}
		}
		/// <summary>
		/// Called before the given child at the specified index is removed.
		/// </summary>
		/// <param name="node">The node that will be removed.</param>
        protected virtual void OnRemoving(INNode node)
		{
		}
		/// <summary>
		/// Called after the given child at the specified index was removed.
		/// </summary>
		/// <param name="node">the node that was removed.</param>
        protected virtual void OnRemoved(INNode node)
		{
			this.SetNodeState(NElementStateMasks.m_iStatePrefferedSizeDirty, true);

			//notify the event sink service if anyd
			if(m_EventSinkService != null) 
			{
				m_EventSinkService.FireNodeRemoved(this.ParentNode, node);	
			}

			//call the on parent changed on UINode
			NUINode un = node as NUINode;
			if(un != null)
				un.OnParentNodeChanged(EventArgs.Empty);

			this.PerformLayout();
		}
		/// <summary>
		/// Determines whether the given node can be a child of this composite and reparents if necessary.
		/// </summary>
		/// <param name="node">The node to check.</param>
        protected virtual void CheckPreviousParent(INNode node)
		{
			// Only a previous parent that is an INUIElementContainer is detached. Parents of other
			// kinds keep the node.
			INUIElementContainer pcn = node.ParentNode as INUIElementContainer;

			if(pcn == null)
				return;

			pcn.RemoveChild(node);
		}
		/// <summary>
		/// Called when all the childrens of this container are about to be removed.
		/// </summary>
		protected virtual void OnStartRemoveAll()
		{
		}
		/// <summary>
		/// Called when the removal of all childs has finished.
		/// </summary>
		protected virtual void OnEndRemoveAll()
		{
		}
		/// <summary>
		/// Called when the removal of all childs has aborted due to an error.
		/// </summary>
		protected virtual void OnAbortRemoveAll()
		{
		}
		/// <summary>
		/// Called when each container child needs to be layouted.
		/// </summary>
		protected virtual void LayoutContainers()
		{
			//do the layout
			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				INUIElementContainer element = m_arrChildren[i] as INUIElementContainer;
				if(element != null)
					element.PerformLayout();
			}
		}
		/// <summary>
		/// Called before the given node is inserted at the specified index.
		/// </summary>
		/// <param name="node">The node that will be inserted.</param>
		/// <param name="curIndex">The current index of the node.</param>
		/// <param name="newIndex">The index at which the node will be inserted.</param>
        protected virtual void OnIndexChanging(INNode node, int curIndex, int newIndex)
		{
		}
		/// <summary>
		/// Called after the given child was moved to the specified index.
		/// </summary>
		/// <param name="node">The node that was moved.</param>
		/// <param name="curIndex">The node current index.</param>
		/// <param name="oldIndex">The node old index.</param>
        protected virtual void OnIndexChanged(INNode node, int curIndex, int oldIndex)
		{
			//notify the event sink service if any
			if(m_EventSinkService != null) 
			{
				m_EventSinkService.FireNodeIndexChanged(this.ParentNode, node);
			}
		}
		/// <summary>
		/// Tunnels the property changing event to all compoiste nodes.
		/// </summary>
		/// <param name="sender">The action's sender.</param>
		/// <param name="e">Additional information about how the property will change.</param>
		public virtual void TunelPropertyChanging(INNode sender, NPropertyChangingEventArgs e)
		{
			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				NUINode node = m_arrChildren[i] as NUINode;
				if(node != null)
					node.OnParentPropertyChanging(sender, e);
			}
		}
		/// <summary>
		/// Tunnels the property changegd event to all compoiste nodes.
		/// </summary>
		/// <param name="sender">The action's sender.</param>
		/// <param name="e">Additional information about the change that occurred.</param>
        public virtual void TunelPropertyChanged(INNode sender, NPropertyChangedEventArgs e)
		{
			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				NUINode node = m_arrChildren[i] as NUINode;
				if(node != null)
					node.OnParentPropertyChanged(sender, e);
			}
		}
		/// <summary>
		/// This method simply calls the autosize of all the children in this control
		/// </summary>
		public virtual void AutoSizeChildren()
		{
			//auto size children
			int c = m_arrChildren.Count;			
			for(int i = 0; i < c; i++)
			{
				INBoundableElement ctrl = m_arrChildren[i] 
					as INBoundableElement;
				if(ctrl != null)
					ctrl.PerformAutoSize();
			}
		}
        /// <summary>
        /// The child element under the mouse.
        /// </summary>
        /// <returns>The child tht is under the mouse.</returns>
        public virtual INUIElement GetChildUnderMouse()
		{
			//Find the control under the mouse
			INUIElementHost host = this.Host;
			if(host == null) return null;

			return ChildFromPoint(host.ClientMouse);
		}
		/// <summary>
		/// Gets the top level child from the specified client point
		/// </summary>
		/// <param name="pt">The point to get the child from.</param>
		/// <returns>The container child that is on top of the specified point.</returns>
        public virtual INUIElement ChildFromPoint(Point pt)
		{
			return ChildFromPoint(pt, false);
		}
		/// <summary>
		/// Gets the top level child from the specified client point. 
		/// </summary>
		/// <param name="pt">The point to get the child from.</param>
		/// <param name="nonContainerOnly">Specifies whether the container checks will be done</param>
		/// <returns>The container child that is on top of the specified point.</returns>
        public virtual INUIElement ChildFromPoint(Point pt, bool nonContainerOnly)
		{
			//loop through all top level children
			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
                // The `as` cast gives null for a child that is not an INUIElement, and the HitTest
                // call then throws.
                INUIElement elm = m_arrChildren[i] as INUIElement;
				// Children are tested in list order and the first hit wins, while painting draws
				// them in the same order. The earliest child in the list is therefore returned
				// even where a later child is drawn over it.
				if(elm.HitTest(pt, NHitTestContext.Default))
				{
					//return the top level child
					if(!nonContainerOnly)
						return elm;
					
					//check whether containers should be returned
					INUIElementContainer container = elm as INUIElementContainer;
					if(container == null) 
						return elm;
				   
					//get the child from the specified client point in the hosts coords
					INUIElement val = container.ChildFromPoint(pt, nonContainerOnly);
	
					if(val != null) return val;
					return elm;
				}
			}
			return null;
		}
		/// <summary>
		/// The first child visible in this container.
		/// </summary>
		/// <returns>The first visible chil.</returns>
		public virtual INUIElement FirstVisible()
		{
			int c = m_arrChildren.Count;
            for (int i = 0; i < c; i++)
            {
                INUIElement ctrl = (INUIElement)m_arrChildren[i];
                if (ctrl.Visible)
                {
                    return ctrl;
                }
            }

			return null;
		}
		/// <summary>
		/// The last visible child.
		/// </summary>
		/// <returns>The last visible cild.</returns>
		public virtual INUIElement LastVisible()
		{
			for(int i = m_arrChildren.Count - 1; i >= 0; i--)
			{
				INUIElement ctrl = (INUIElement)m_arrChildren[i];
				if(ctrl.Visible) return ctrl;
			}
			return null;
		}
		
		/// <summary>
		/// Called before the instance is first committed to the repository.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			// Default states are clipping off, changing-notifications not tunnelled and
			// changed-notifications tunnelled. The ShouldSerialize methods below rely on these
			// defaults.
			this.SetNodeState(NElementStateMasks.m_iStateClipChildren, false);
			this.SetNodeState(NElementStateMasks.m_iStateShouldTunnelPropertyChanging, false);
			this.SetNodeState(NElementStateMasks.m_iStateShouldTunnelPropertyChanged, true);

			m_arrChildren = new ArrayList();

			_Padding = new NPadding();

			//UpdateReferences
			_Padding.UpdateReferences(this);

			//reset the suspend count
			m_SuspendCount = 0;
		}
		/// <summary>
		/// This method is used to check whether one of the children has capture
		/// </summary>
		/// <returns>True if any control inside this callsion has capture. False if not.</returns>
		protected override bool GetContainsCapture()
		{
			//check whether this has capture
			if(base.GetContainsCapture())
				return true;
			
			//if not loop and check whether a child has capture
			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				INInputElement element = m_arrChildren[i] as INInputElement;
				if(element != null && element.ContainsCapture)
					return true;
			}
			return false;
		}
		/// <summary>
		/// Called before a property is changed
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void OnPropertyChanging(NPropertyChangingEventArgs e)
		{
			base.OnPropertyChanging (e);
						
			//tunnel the property changing action if necessary
			if(this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanging))
				this.TunelPropertyChanging(this, e);
		}
		/// <summary>
		/// Called after a property was changed
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void OnPropertyChanged(NPropertyChangedEventArgs e)
		{
			base.OnPropertyChanged (e);
			
			//tunnel the property changed action if necessary
			if(this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanged))
				this.TunelPropertyChanged(this, e);
		}
		/// <summary>
		/// Called if the parent node has changed after a property is changed
		/// </summary>
		/// <param name="sender">The node that has changed.</param>
		/// <param name="e">An object that holds the event data.</param>
		protected internal override void OnParentPropertyChanging(INNode sender, NPropertyChangingEventArgs e)
		{
			base.OnParentPropertyChanging(sender, e);

			//the parent node has changed and the result must be reflected on this node
			if(this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanging))
				this.TunelPropertyChanging(sender, e);
		}
		/// <summary>
		/// Called if the parent node has a property been changed
		/// </summary>
		/// <param name="sender">The node that has changed its property.</param>
		/// <param name="e">The event arguments holding event data.</param>
		protected internal override void OnParentPropertyChanged(INNode sender, NPropertyChangedEventArgs e)
		{
			base.OnParentPropertyChanged(sender, e);

			//the parent node has changed and the result must be reflected on this node
			if(this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanged))
                this.TunelPropertyChanged(sender, e);
		}
		/// <summary>
		/// Called when the bounds of the composite changed
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		/// <param name="mask">A mask that contains information about what has changed.</param>
		protected override void OnBoundsChanged(EventArgs e, BoundsChangedMask mask)
		{
			base.OnBoundsChanged (e, mask);
			if (!this.AutoLayout)
				return;

			this.PerformLayout();
		}
		/// <summary>
		/// Called when the enabled state of this element has changed.
		/// </summary>
		/// <param name="e"></param>
        protected internal override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);

			int c = m_arrChildren.Count;
			for(int i = 0; i < c; i++)
			{
				NInputElement ie = m_arrChildren[i] as NInputElement;
				if(ie == null) continue;
				ie.OnEnabledChanged (e);
			}
		}
		/// <summary>
		/// Called when the mouse button was pressed
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
        protected override void ProcessMouseDown(NMouseEventArgs e)
		{
			Point pt = new Point(e.NativeArgs.X, e.NativeArgs.Y);
            INUIElement ctrl = this.ChildFromPoint(pt);
			if(ctrl == null)
				return;
            ctrl.OnMouseDown(e);

			m_LatestMouseChild = ctrl;
        }
		/// <summary>
		/// Called when the mouse button was released
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
        protected override void ProcessMouseUp(NMouseEventArgs e)
		{
			// The base handles mouse up only when this container holds capture. Mouse up is then
			// always forwarded to the captured element, even when the pointer is over another
			// child.
			if(NElementManager.CaptureElement == this)
			{
				base.ProcessMouseUp (e);
			}

			Point pt = new Point(e.NativeArgs.X, e.NativeArgs.Y);
			INUIElement capture = NElementManager.CaptureElement as INUIElement;
			if(capture == null)
				return;

			INUIElement child = this.ChildFromPoint(pt, true);
			capture.OnMouseUp(e);

			if(child != null)
			{
				// After release, the child under the pointer gets an enter notification if it
				// differs from the element that had capture, since it received no moves during
				// capture.
				if(child != capture)
					child.OnMouseEnter(EventArgs.Empty);
			}
		}
		/// <summary>
		/// Called when the mouse move
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void ProcessMouseMove(NMouseEventArgs e)
		{
            Point pt = new Point(e.NativeArgs.X, e.NativeArgs.Y);
            // While a button is held, moves go only to the captured descendant and hover tracking
            // is frozen. m_LatestMouseChild is set only if nothing was tracked yet.
            if (e.NativeArgs.Button != MouseButtons.None)
            {
                INUIElement capture = NElementManager.CaptureElement as INUIElement;
                // forward the mouse event
                if (GetContainsCapture() && capture != null && capture != this)
                {
                    if (m_LatestMouseChild == null)
                        m_LatestMouseChild = capture;
                    capture.OnMouseMove(e);
                }
                return;
            }

			INUIElement child = this.ChildFromPoint(pt);
			if(child == null) 
			{
				if(m_LatestMouseChild != null)
					m_LatestMouseChild.OnMouseLeave(EventArgs.Empty);
				
				m_LatestMouseChild = null;
				return;
			}

			// The child's own mouse-entered flag decides between enter and move. A child that
			// missed its enter, for example after a capture, therefore still gets one.
			bool bMouseEntered = child.GetState(NElementStateMasks.m_iStateMouseEntered);

			if(child == m_LatestMouseChild)
			{
				if(child == null) return;
				if (!bMouseEntered)
				{
					child.OnMouseEnter(EventArgs.Empty);
				}
				else
				{
					child.OnMouseMove(e);
				}
				m_LatestMouseChild = child;
				return;
			}

			// the mouse moved from child to child - force a move leave event
			if (m_LatestMouseChild != null)
			{
				m_LatestMouseChild.OnMouseLeave(EventArgs.Empty);
			}

			if (!bMouseEntered)
			{
				child.OnMouseEnter(EventArgs.Empty);
			}
			else
			{
				child.OnMouseMove(e);
			}
			m_LatestMouseChild = child;

		}
		/// <summary>
		/// Called when the mouse leaves this element
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void ProcessMouseLeave(EventArgs e)
		{
			if(m_LatestMouseChild == null)
			{
				// With no tracked child, a leave is passed on only to a captured descendant.
				INMouseInputElement captured = NElementManager.CaptureElement;
				if (captured == null || captured == this)
					return;
				// if the captured element is a child of ours - call the mouse leave event
				if(ContainsCapture)
					captured.OnMouseLeave(e);
				return;
			}
			m_LatestMouseChild.OnMouseLeave(e);
			m_LatestMouseChild = null;
		}
		/// <summary>
		/// Called when the mouse enters this element
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void ProcessMouseEnter(EventArgs e)
		{
			INUIElementHost host = this.Host;
			if(host == null)
			{
				base.ProcessMouseEnter (e);
				return;
			}
			//find child at position
            INUIElement ctrl = this.ChildFromPoint(host.ClientMouse, true);
			if(ctrl==null) return;
			ctrl.OnMouseEnter(e);

			//set the latest control
			m_LatestMouseChild = ctrl;
        }
		/// <summary>
		/// Called when a key on the keyboard is pressed
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void ProcessKeyDown(KeyEventArgs e)
		{
			base.ProcessKeyDown (e);

			// Keys are forwarded to the focused element anywhere, not only inside this container.
			// The check for this avoids handling the same key twice.
			if(NElementManager.FocusedElement != this)
			{
				if(NElementManager.FocusedElement != null)
				{
					NElementManager.FocusedElement.OnKeyDown (e);
				}
			}
		}
		/// <summary>
		/// Called when a key on the keyboard is released
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void ProcessKeyUp(KeyEventArgs e)
		{
			base.ProcessKeyUp (e);

			if(NElementManager.FocusedElement != this)
			{
				if(NElementManager.FocusedElement != null)
				{
					NElementManager.FocusedElement.OnKeyUp (e);
				}
			}
		}
		/// <summary>
		/// Called when a keyboard key is pressed
		/// </summary>
		/// <param name="e">The event arguments holding event data.</param>
		protected override void ProcessKeyPress(KeyPressEventArgs e)
		{
			base.ProcessKeyPress (e);

			if(NElementManager.FocusedElement != this)
			{
				if(NElementManager.FocusedElement != null)
					NElementManager.FocusedElement.OnKeyPress (e);
			}
		}
		/// <summary>
		/// This method is called when the child elements should be painted.
		/// </summary>
		/// <param name="context">The paint context.</param>
		protected override void PaintContent(NPaintContext context)
		{
			int c = m_arrChildren.Count;
			Rectangle clip = context.ClipRect;

			if(this.ClipChildren)
			{
				// With clipping on, the Graphics clip is replaced by the padded layout rectangle
				// and is not restored afterwards. Children outside it are skipped by the test
				// below.
				clip = this.LayoutRectangle;				
				context.Graphics.SetClip(clip);
			}

			for(int i = 0; i < c; i++)
			{
				INVisualElement ctrl = (INVisualElement)m_arrChildren[i];
				if(ctrl == null || !ctrl.Visible)
					continue;

				Rectangle bnds = ctrl.Bounds;
				// The bounds are inflated before the clip test, so children whose outline lies
				// just outside the clip are still painted.
				bnds.Inflate(InflateValue, InflateValue);
				if(bnds.IntersectsWith(clip))
					ctrl.Paint(context);
			}
		}

		#endregion

		#region Public Events
		/// <summary>
		/// Event that is fired when a child has been inserted in the container.
		/// </summary>
		public event NNodeEventHandler ChildInserted
		{
			add
			{
				this.Events.AddHandler(EventChildInserted, value);
			}
			remove
			{
				this.Events.RemoveHandler(EventChildInserted, value);
			}
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets or sets the event sink service.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual NNodeEventSinkService EventSinkService
		{
			get
			{
				return m_EventSinkService;
			}
			set
			{
				m_EventSinkService = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether this node will tunnel its 
		/// property changing event to its children. The default value 
		/// is false.
		/// </summary>
		[Description("Gets or sets a value whether this node will tunnel its property changing event to its children.")]
		public bool ShouldTunnelPropertyChanging
		{
			get
			{
				return this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanging);
			}
			set
			{
				this.SetNodeState(NElementStateMasks.m_iStateShouldTunnelPropertyChanging, value);
			}
		}
		/// <summary>
		/// Gets or sets a value whether this container will tunnel its 
		/// property changed event to its children. The default value 
		/// is true.
		/// </summary>
		[Description("Gets or sets a value whether this container will tunnel its property changed event to its children.")]
		public bool ShouldTunnelPropertyChanged
		{
			get
			{
				return this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanged);
			}
			set
			{
				this.SetNodeState(NElementStateMasks.m_iStateShouldTunnelPropertyChanged, value);
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether this container will clip the graphics output only within its layout rectangle.
		/// </summary>
		[Description("Gets or sets a value indicating whether this container will clip the graphics output only within its layout rectangle.")]
		public bool ClipChildren
		{
			get
			{
				return this.GetState(NElementStateMasks.m_iStateClipChildren);
			}
			set
			{
				if(this.GetState(NElementStateMasks.m_iStateClipChildren) == value) 
					return;
				this.SetNodeState(NElementStateMasks.m_iStateClipChildren, value);
				Invalidate();
			}
		}
		/// <summary>
		/// Gets or sets a value whether the container will automatically layout its chidren or will 
		/// let this operation to be performed explicitly.
		/// </summary>
		[Description("Gets or sets a value whether the container will automatically layout its children or will let this operation to be performed explicitly.")]
		public bool AutoLayout
		{
			get 
			{
				return this.GetState(NElementStateMasks.m_iStateAutoLayout);
			}
			set 
			{
				this.SetNodeState(NElementStateMasks.m_iStateAutoLayout, value);
			}
		}
		/// <summary>
		/// Gets whether the layout of this composite is currently suspended.
		/// </summary>
		[Browsable(false)]
		public bool IsLayoutSuspended
		{
			get
			{
				return m_SuspendCount > 0 || m_iLayoutSuspended > 0;
			}
		}
		/// <summary>
		/// Gets an array of elements that are target to layout by this container.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual INLayoutableElement[] Targets
		{
			get
			{
				// Only visible INUIElement children are laid out. Hidden children keep their
				// bounds.
				ArrayList list = new ArrayList();
				int c = m_arrChildren.Count;
				for(int i = 0; i < c; i++)
				{
					INUIElement ctrl = m_arrChildren[i] as INUIElement;
                    if (ctrl != null && ctrl.Visible)
                    {
						list.Add(ctrl);
					}
				}
                return list.ToArray(typeof(INLayoutableElement)) as INLayoutableElement[];
			}
		}
		/// <summary>
		/// Gets the rectangle that is used with this layout manager.
		/// </summary>
		[Browsable(false)]
		public virtual Rectangle LayoutRectangle
		{
			get
			{
				// Padding is subtracted from the bounds. For example, bounds (0,0,100,50) with
				// padding 5 on every side give (5,5,90,40). Padding larger than the bounds gives a
				// negative width or height.
				Rectangle r = this.Bounds;
				NPadding m = this.Padding;
				r.X += m.Left;
				r.Width -= m.Left + m.Right;
				r.Y += m.Top;
				r.Height -= m.Top + m.Bottom;
				return r;
			}
		}
		/// <summary>
		/// Gets or sets the layout manager that is used by this layout container.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual INLayoutEngine LayoutEngine
		{
			get
			{
				return m_LayoutEngine;
			}
			set
			{
                // Layout runs only when the engine actually changes. Setting null falls back to
                // LayoutContainers.
                if (m_LayoutEngine == value)
                {
                    return;
                }
				m_LayoutEngine = value;
				this.PerformLayout();
			}
		}
		#endregion

		#region Serialization

		/// <summary>
		/// Called to determine if the ShouldTunnelPropertyChanging should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeShouldTunnelPropertyChanging()
		{
			return this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanging);
		}
		/// <summary>
		/// Called to determine if the ShouldTunnelPropertyChanged should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeShouldTunnelPropertyChanged()
		{
			// Serialized only when it differs from the default of true.
			return !this.GetState(NElementStateMasks.m_iStateShouldTunnelPropertyChanged);
		}
		/// <summary>
		/// Called to determine if the ClipChildren should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeClipChildren()
		{
			return this.GetState(NElementStateMasks.m_iStateClipChildren);
		}
		/// <summary>
		/// Called to determine if the AutoLayout should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeAutoLayout()
		{
			return this.GetState(NElementStateMasks.m_iStateAutoLayout);
		}

		#endregion
						
		#region Iternal Members

		/// <summary>
		/// Internal. Don't use!!!
		/// </summary>
		internal protected ArrayList m_arrChildren;
		/// <summary>
		/// Internal. Don't use!!!
		/// </summary>
		[NonSerialized]
		internal int m_iLayoutSuspended;
		/// <summary>
		/// Internal. Don't use!!!
		/// </summary>
		internal INLayoutEngine m_LayoutEngine;
		/// <summary>
		/// Internal. Don't use!!!
		/// </summary>
		[NonSerialized]
		internal INUIElement m_LatestMouseChild;
		/// <summary>
		/// Internal. Don't use!!!
		/// </summary>
		[NonSerialized]
		[NReferenceField]
		internal NNodeEventSinkService m_EventSinkService;

		#endregion
		
		#region Fields

		private static object EventChildInserted = new object();

		#endregion
	}
}
