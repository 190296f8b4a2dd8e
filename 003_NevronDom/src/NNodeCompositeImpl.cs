/*
 * An ArrayList of child nodes that holds the insert, remove and reorder logic for a composite node
 * and links each child into a chain of reference providers. UpdateReferences stores the provider
 * and resolves the NNodeEventSinkService from it. It then passes this list down as the provider of
 * every child. ProvideReference answers with this list when the requested type matches and
 * otherwise forwards up the chain. The provider also serves as OwnerNode; when that is an
 * INNodeComposite, its CanInsertChild and CanRemoveChild veto changes. Each change runs a fixed
 * order of hooks, and the On...ed hooks raise events through the event sink service when one was
 * resolved.
 */
using System;
using System.Collections;
using System.Reflection;
using Nevron.Utility;

namespace Nevron.Dom
{
	[Serializable]
	public class NNodeCompositeImpl: ArrayList, IEnumerable, INReferenceHolder, INReferenceProvider
	{
		#region Protected Members

		// Reference Provider
		[NonSerialized, NReferenceField]
		protected INReferenceProvider m_Provider;
		// Event sink service
		[NonSerialized, NReferenceField]
		protected NNodeEventSinkService m_EventSinkService;

		#endregion

		#region Constructors

		/// <summary>
		/// A new list is detached: OwnerNode and EventSinkService stay null until UpdateReferences
		/// is called.
		/// </summary>
		public NNodeCompositeImpl()
		{
			m_Provider = null;
		}
		#endregion

		#region ICloneable implementation
		// Clone()
		public override object  Clone()
		{
			// The parameterless constructor is invoked by reflection so the clone has the same
			// runtime subclass type. A subclass without such a constructor cannot be cloned.
			ConstructorInfo ctor = this.GetType().GetConstructor(Type.EmptyTypes);
			if (ctor == null)
				throw new Exception("The cloned object must have a default constructor");
			NNodeCompositeImpl copy = ctor.Invoke(null) as NNodeCompositeImpl;
			
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				// Only children that implement ICloneable are copied; any other child is left out
				// of the clone.
				ICloneable clone_target = this[i] as ICloneable;
				if (clone_target != null)
				{
					object child_copy = clone_target.Clone();
					copy.Add(child_copy);
				}
			}

			// The clone has no provider of its own, but this call makes it the provider of each of
			// its cloned children.
			copy.UpdateReferences(null);

			return copy;
		}

		#endregion

		#region INReferenceProvider implementation
		// ProvideReference(reference_type)
		public virtual object ProvideReference(System.Type referenceType)
		{
			// Lookups walk upward: each composite returns itself for a matching type, otherwise
			// asks its own provider, and the answer is null once the chain ends.
			if (referenceType.IsInstanceOfType(this))
				return this;
			
			if (m_Provider != null)
				return m_Provider.ProvideReference(referenceType);

			return null;
		}

		#endregion

		#region INReferenceHolder implementation

		// UpdateReferences(provider)
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			// The provider is stored before the children are updated, because children that
			// resolve references call back into ProvideReference, which forwards to m_Provider.
			m_Provider = provider;

			// every node in this container may hold references so store the referenec provider to a member
			if (provider != null)
			{
				// The service is resolved once here and cached. A null provider clears it, so a
				// detached list raises no node events.
				m_EventSinkService = provider.ProvideReference(typeof(NNodeEventSinkService)) as NNodeEventSinkService;
			}
			else
			{
				m_EventSinkService = null;
			}
			
			// update child references
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				INReferenceHolder reference_holder = this[i] as INReferenceHolder;
				if (reference_holder != null)
				{
					// Children receive this list rather than the outer provider, so their lookups
					// pass through this composite first.
					reference_holder.UpdateReferences(this);
				}
			}
		}
		// CreateNonSerializedObjects()
		public virtual void CreateNonSerializedObjects()
		{
			// call to each child
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				INReferenceHolder reference_holder = this[i] as INReferenceHolder;
				if (reference_holder != null)
				{
					reference_holder.CreateNonSerializedObjects();
				}
			}
		}
		// GetReferenceProvider()
		public virtual Nevron.Utility.INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}

		#endregion

		#region Public Methods

		// AddChild(node)
		public void AddChild(INNode node)
		{
			// Appending goes through the same vetoes and hooks as any other insertion.
			InsertChild(base.Count, node);
		}
		// InsertChild(index, node)
		public void InsertChild(int index, INNode node)
		{
			// -1 or an index past the end appends, as INNodeComposite.InsertChild documents
			if (index == -1 || index > base.Count)
				index = base.Count;

			// check if the container can insert a child at the specified position
			INNodeComposite nodeComposite = OwnerNode as INNodeComposite;
			// When the owner node is a composite, its CanInsertChild decides and this list's own
			// virtual check is not consulted.
			if (nodeComposite != null)
			{
				if (nodeComposite.CanInsertChild(index, node) == false)
				{
					throw new System.InvalidOperationException("The specified node cannot be inserted at index: " + index);
				}
			}
			else if (CanInsertChild(index, node) == false)
			{
				throw new System.InvalidOperationException("The specified node cannot be inserted at index: " + index);
			}

			// operation for the child
			OnInserting(index, node);

			// do the actual insertion
			base.Insert(index, node);

			// set the reference provider to the node, if it supports such a functionality
			INReferenceHolder reference_holder = node as INReferenceHolder;
			// The node is wired to this composite after it is in the list and before OnInserted,
			// so handlers of the inserted event see a node that can already resolve references.
			if (reference_holder != null)
			{
				reference_holder.UpdateReferences(this);
			}

			// operation after the addition to the child list
			OnInserted(index, node);
		}
		// CanInsertChild(index, node)
		public virtual bool CanInsertChild(int index, INNode node)
		{
			// The base rule rejects only null; subclasses or the owner can narrow it.
			if (node == null)
				throw new ArgumentNullException("node");

			return true;
		}
		// RemoveChild(node)
		public void RemoveChild(INNode node)
		{
			// IndexOf finds the first element equal to the node; a node that is not a child throws
			// instead of being ignored.
			int index = base.IndexOf(node);
			if (index == -1)
			{
				throw new ArgumentException("The specified node is not a child of this composite node", "node");
			}

			RemoveChildAt(index);
		}
		// RemoveChildAt(index)
		public void RemoveChildAt(int index)
		{
			if (index < 0 || index >= base.Count)
			{
				throw new System.IndexOutOfRangeException();
			}

			INNode node = (INNode)this[index];

			// The veto rule is the same as for insertion: the owner composite decides if there is
			// one, otherwise this list's own check decides.
			INNodeComposite nodeComposite = OwnerNode as INNodeComposite;
			if (nodeComposite != null)
			{
				if (nodeComposite.CanRemoveChild(node) == false)
				{
					throw new System.InvalidOperationException("The node at index: " + index + " cannot be removed");
				}
			}
			else if (CanRemoveChild(node) == false)
			{
				throw new System.InvalidOperationException("The node at index: " + index + " cannot be removed");
			}

			OnRemoving(index, node);

			// clear the reference provider so that the node disposes of all the references to the children
			INReferenceHolder reference_holder = node as INReferenceHolder;
			// References are cleared before the node leaves the list, so the node is already
			// detached when OnRemoved fires.
			if (reference_holder != null)
			{
				reference_holder.UpdateReferences(null);
			}

			// do the actual removal
			RemoveAt(index);
			
			// operation after the child node has been removed
			OnRemoved(index, node);
		}
		// RemoveAllChildren()
		public void RemoveAllChildren()
		{
			if (Count == 0)
				return;
			
			int count = Count;
			
			// check if all of the children can be removed
			INNodeComposite nodeComposite = OwnerNode as INNodeComposite;
			// Every child is checked before any is removed, so a veto found here leaves the list
			// untouched.
			for (int i = 0; i < count; i++)
			{
				INNode node = this[i] as INNode;
				if (nodeComposite != null)
				{
					if (nodeComposite.CanRemoveChild(node) == false)
					{
						throw new System.InvalidOperationException("The node at index: " + i + " cannot be removed");
					}
				}
				else if (CanRemoveChild(node) == false)
				{
					throw new System.InvalidOperationException("The node at index: " + i + " cannot be removed");
				}
			}

			// start the removal process
			OnStartRemoveAll();

			try
			{
				// Removing from the end keeps the remaining indices valid. Each call re-runs the
				// vetoes and fires its own per-child events.
				for (int i = Count - 1; i >= 0; i--)
				{
					RemoveChildAt(i);
				}
			}
			catch(Exception)
			{
				// If a removal throws, the exception is not passed on: OnAbortRemoveAll runs,
				// children removed so far stay removed, and OnEndRemoveAll is skipped.
				OnAbortRemoveAll();
				return;
			}

			// end the removal process
			OnEndRemoveAll();
		}

		// CanRemoveChild(node)
		public virtual bool CanRemoveChild(INNode node)
		{
			if (node == null)
				throw new ArgumentNullException("node");
			
			return true;
		}
		// SetChildIndex(node, index)
		public int SetChildIndex(INNode node, int index)
		{
			// The node must already be a child and the target index must be an existing position;
			// an equal index returns at once with no hooks.
			if (Contains(node) == false)
				throw new ArgumentException("The specified node is not a child of this container", "node");
			if (index < 0 || index >= Count)
				throw new IndexOutOfRangeException("index");
			
			// save the current index and check if a change will occur
			int curIndex = IndexOf(node);
			if (index == curIndex)
				return curIndex;
			
			// operation before the child index changes
			OnIndexChanging(node, curIndex, index);
			
			// do the actual index change
			RemoveAt(curIndex);
			// Example with four children and the node at index 1 moved to 3: RemoveAt(1) leaves
			// three items, so Insert(3) appends and the node ends at 3. The plain ArrayList calls
			// skip vetoes and reference updates, and the old index is returned.
			Insert(index, node);

			// operation after the child index has changed
			OnIndexChanged(node, index, curIndex);

			return curIndex;
		}
		// ChildrenCount(filter)
		public virtual int ChildrenCount(INFilter filter)
		{
			// A null filter counts every child.
			if (filter == null)
				return base.Count;
			
			int count = Count;
			int retCount = 0;
			
			for (int i = 0; i < count; i++)
				if (filter.Filter(this[i]))
					retCount ++;

			return retCount;
		}
		// Children(filter)
		public virtual NNodeList Children(INFilter filter)
		{
			// A null filter returns all children; otherwise only the children that pass are
			// collected.
			if (filter == null)
				return new NNodeList(this);
			
			NNodeList children = new NNodeList();
			int count = Count;

			for (int i = 0; i < count; i++)
			{
				object node = this[i];
				if (filter.Filter(node) == true)
				{
					children.Add(node as INNode);
				}
			}

			return children;
		}
		// AccumulateChildren(filter, list)
		public virtual void AccumulateChildren(INFilter filter, NNodeList list)
		{
			if (list == null)
				throw new ArgumentNullException("list");
			
			if (filter == null)
			{
				list.AddRange(this);
			}
			else
				{
				int count = Count;
				for (int i = 0; i < count; i++)
				{
					object node = this[i];

					if (filter.Filter(node) == true)
						list.Add(node as INNode);
				}
			}
		}

		// IsDescendant(node, depth)
		public virtual bool IsDescendant(INNode node, int depth)
		{
			// Depth 0 checks direct children only, -1 has no limit, and n also searches n levels
			// below the children. For example, depth 1 checks children and grandchildren.
			if (Contains(node))
				return true;
			
			if (depth == 0)
				return false;
			
			if (depth != -1)
				depth--;
			
			int count = Count;
			
			for (int i = 0; i < count; i++)
			{
				INNodeContainer container = this[i] as INNodeContainer;
				if (container != null && container.IsDescendant(node, depth) == true)
					return true;

			}

			return false;
		}
		// DescendantsCount(filter, depth)
		public int DescendantsCount(INFilter filter, int depth)
		{
			// Example with depth 1: this counts the filtered children of this list, plus, for each
			// child container, DescendantsCount(filter, 0), which is that child's filtered
			// children. Two levels are covered.
			if (depth == 0)
				return ChildrenCount(filter);
			
			if (depth != -1)
				depth--;
			
			int node_count = ChildrenCount(filter);
			
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				INNodeContainer container = this[i] as INNodeContainer;
				if (container != null)
					node_count += container.DescendantsCount(filter, depth);
			}

			return node_count;
		}
		
		// Descendants(filter, depth)
		public NNodeList Descendants(INFilter filter, int depth)
		{
			NNodeList list = new NNodeList();
			AccumulateDescendants(filter, depth, list);

			return list;
		}

		// AccumulateDescendants(filter, depth, list)
		public virtual void AccumulateDescendants(INFilter filter, int depth, NNodeList list)
		{
			// The same depth rule applies as in DescendantsCount. Each node is added before its
			// own subtree, so the list comes out in pre-order.
			if (depth == 0)
			{
				AccumulateChildren(filter, list);
				return;
			}
			if (depth != -1)
				depth--;
			
			int count = Count;
			
			for (int i = 0; i < count; i++)
			{
				object node = this[i];

				if (filter == null || filter.Filter(node))
					list.Add(node as INNode);

				INNodeContainer container = node as INNodeContainer;
				if (container != null)
					container.AccumulateDescendants(filter, depth, list);
			}
		}
		// GetEnumerator(filter)
		public NNodeEnumerator GetEnumerator(INFilter filter)
		{
			// Enumeration works on the owner node, so the list must be attached to an owner that
			// is an INNodeContainer.
			INNodeContainer ownerContainer = OwnerNode as INNodeContainer;
			if (ownerContainer == null)
				throw new InvalidOperationException("The implementation must be connected to an owner node, which implements the INNodeContainer interface in order to execute this method");
			return new NNodeEnumerator(ownerContainer, filter);
		}
		// GetFirst(filter)
		public INNode GetFirst(INFilter filter)
		{
			int count = base.Count;
			if (count == 0)
				return null;

			// With no filter, the first child is returned as it stands; a child that is not an
			// INNode gives null.
			if (filter == null)
				return base[0] as INNode;

			for (int i = 0; i < count; i++)
			{
				object node = base[i];
				if (filter.Filter(node))
					return node as INNode;
			}

			return null;
		}
		// GetLast(filter)
		public virtual INNode GetLast(INFilter filter)
		{
			int count = base.Count;
			if (count == 0)
				return null;

			if (filter == null)
				return base[count - 1] as INNode;

			// The scan runs from the end, so the last matching child is found first.
			for (int i = count - 1; i >= 0; i--)
			{
				object node = base[i];
				if (filter.Filter(node))
					return node as INNode;
			}

			return null;
		}
		#endregion

		#region Properties

		// OwnerNode
		public INNode OwnerNode
		{
			get
			{
				// The owner is the provider when the provider is an INNode, and null when there is
				// no provider or it is some other object.
				return m_Provider as INNode;
			}
		}
		// EventSinkService
		public NNodeEventSinkService EventSinkService
		{
			get
			{
				return m_EventSinkService;
			}
		}
		#endregion
		
		#region Virtual Methods

		// OnInserting(index, node)
		protected virtual void OnInserting(int index, INNode node)
		{
		}
		// OnInserted(index, node)
		protected virtual void OnInserted(int index, INNode node)
		{
			// Events are raised only while a sink service was resolved by UpdateReferences.
			if (m_EventSinkService != null)
				m_EventSinkService.FireNodeInserted(OwnerNode, node);
		}
		// OnRemoving(index, node)
		protected virtual void OnRemoving(int index, INNode node)
		{
		}
		// OnRemoved(index, node)
		protected virtual void OnRemoved(int index, INNode node)
		{
			if (m_EventSinkService != null)
				m_EventSinkService.FireNodeRemoved(OwnerNode, node);
		}
		// OnStartRemoveAll()
		protected virtual void OnStartRemoveAll()
		{}
		// OnEndRemoveAll()
		protected virtual void OnEndRemoveAll()
		{}
		// OnAbortRemoveAll()
		protected virtual void OnAbortRemoveAll()
		{}
		// OnIndexChanging(node, curIndex, newIndex)
		protected virtual void OnIndexChanging(INNode node, int curIndex, int newIndex)
		{}
		// OnIndexChanged(node, index, oldIndex)
		protected virtual void OnIndexChanged(INNode node, int curIndex, int oldIndex)
		{
			// The event carries the owner node and the moved child, not the indices.
			if (m_EventSinkService != null)
				m_EventSinkService.FireNodeIndexChanged(OwnerNode, node);
		}
		#endregion
		
	}
}
