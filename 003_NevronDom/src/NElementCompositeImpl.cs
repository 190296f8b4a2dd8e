/*
 * Keeps the child list of element nodes in step with the owning document and the undo history.
 * UpdateReferences caches the document and the history service from the provider before running
 * the base propagation. The insert, remove and reorder hooks record a history operation against
 * the owner composite and register or unregister the element with the document before calling the
 * base hook. A remove-all is bracketed by a transaction. Lookups by Id or UniqueId scan the direct
 * children first and then recurse into child containers, up to a depth limit.
 */
namespace Nevron.Dom
{
	//ensure serialization
	[System.Serializable]
	////////////////////////////////////////////////////////////////////////////////
	//NElementCompositeImpl
	public class NElementCompositeImpl : NNodeCompositeImpl
	{
		//////////////////////////////////////////////////////////////////////////////
		//Fields
		#region Fields

		[System.NonSerialized]
		[Nevron.Utility.NReferenceField]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		protected INDocument				m_Document = null;
		[System.NonSerialized]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		[Nevron.Utility.NReferenceField]
		protected NElementHistoryService	m_HistoryService = null;

		#endregion

		//////////////////////////////////////////////////////////////////////////////
		// Constructors
		#region Constructors
		public NElementCompositeImpl()
		{
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//INReferenceHolder Implementation
		#region INReferenceHolder Implementation
		public override void UpdateReferences(Nevron.Utility.INReferenceProvider provider)
		{
			//cache references to the document and the history service
			if(provider != null)
			{
				// With a null provider both references are cleared, so a detached composite
				// records no history and registers no elements.
				m_Document = provider.ProvideReference(typeof(INDocument)) as INDocument;
				m_HistoryService = provider.ProvideReference(typeof(NElementHistoryService)) as NElementHistoryService;
			}
			else
			{
				m_Document = null;
				m_HistoryService = null;
			}

			base.UpdateReferences (provider);
		}
		#endregion

		/////////////////////////////////////////////////////////////////////////////
		// Overrides
		#region Overrides
		public override bool CanInsertChild(int index, INNode node)
		{
			// Only INElement nodes are accepted; any other node is rejected before the base checks
			// run.
			return node is INElement ? base.CanInsertChild (index, node) : false;
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Public Methods
		#region Public Methods
		public virtual INElement GetChildFromId(int id)
		{
			// Linear scan; the first child with a matching Id wins.
			int count = Count;
			for(int i = 0; i < count; i++)
			{
				INElement child = this[i] as INElement;
				if(child.Id == id)
				{
					return child;
				}
			}
			return null;
		}
		public virtual INElement GetChildFromUniqueId(System.Guid uid)
		{
			int count = Count;
			for(int i = 0; i < count; i++)
			{
				INElement child = this[i] as INElement;
				if(child.UniqueId.Equals(uid))
				{
					return child;
				}
			}

			return null;
		}
		/// <summary>
		/// Depth 0 searches only the direct children, -1 means no limit, and n searches n levels
		/// below them. All direct children are checked before any child container is searched. For
		/// example, with depth 1 a miss among the children passes depth 0 to each child container,
		/// which checks only its own children, so the grandchildren are reached.
		/// </summary>
		public virtual INElement GetDescendantFromId(int id, int depth)
		{
			INElement element = GetChildFromId(id);
			if(depth == 0 || element != null)
			{
				return element;
			}

			// -1 is never decremented, so an unlimited search stays unlimited at every level.
			if(depth != -1)
			{
				depth --;
			}
			
			int count = Count;
			for(int i = 0; i < count; i ++)
			{
				INElementContainer ec = this[i] as INElementContainer;
				if(ec != null)
				{
					element = ec.GetDescendantFromId(id, depth);
					if(element != null)
					{
						return element;
					}
				}
			}

			return null;
		}
		/// <summary>
		/// Same depth rules and search order as GetDescendantFromId, matching UniqueId instead.
		/// </summary>
		public virtual INElement GetDescendantFromUniqueId(System.Guid uid, int depth)
		{
			INElement element = GetChildFromUniqueId(uid);
			if(depth == 0 || element != null)
			{
				return element;
			}

			if(depth != -1)
			{
				depth --;
			}

			int count = Count;
			for(int i = 0; i < count; i ++)
			{
				INElementContainer ec = this[i] as INElementContainer;
				if(ec != null)
				{
					element = ec.GetDescendantFromUniqueId(uid, depth);
					if(element != null)
					{
						return element;
					}
				}
			}

			return null;
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Public Properties
		#region Public Properties
		[System.ComponentModel.Browsable(false)]
		public INDocument				Document		{get{return m_Document;}}
		[System.ComponentModel.Browsable(false)]
		public NElementHistoryService	HistoryService	{get{return m_HistoryService;}}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Overrides
		#region Overrides
		protected override void OnInserting(int index, INNode node)
		{
			INElement element = (node as INElement);

			//record the insert operation
			if(m_HistoryService != null)
			{
				// The insert is recorded only when the owner node is an INElementComposite, and it
				// is recorded before base.OnInserting runs.
				INElementComposite parent = OwnerNode as INElementComposite;
				if(parent != null)
				{
					m_HistoryService.RecordInsertElement(NFR.HistoryOperationInsertElement, 
															 parent, 
															 element, 
															 index);
				}
			}
			
			//register element with the document
			if(m_Document != null)
			{
				// The element is registered with the document before the base insert runs.
				m_Document.RegisterElement(element);
			}
			base.OnInserting(index, node);
		}
		protected override void OnRemoving(int index, INNode node)
		{
			INElement element = (node as INElement);

			//record the remove operation
			if(m_HistoryService != null)
			{
				INElementComposite parent = OwnerNode as INElementComposite;
				if(parent != null)
				{
					m_HistoryService.RecordRemoveElement(NFR.HistoryOperationRemoveElement, parent, element);
				}
			}
			
			//unregister element with the document
			if(m_Document != null)
			{
				m_Document.UnregisterElement(element);
			}
			base.OnRemoving(index, node);
		}
		/// <summary>
		/// Opens a transaction that OnEndRemoveAll commits or OnAbortRemoveAll rolls back, so the
		/// operations recorded in between are grouped together.
		/// </summary>
		protected override void OnStartRemoveAll()
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.StartTransaction(NFR.HistoryTransactionRemoveAllElements);
			}
			base.OnStartRemoveAll();
		}
		protected override void OnEndRemoveAll()
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.Commit();
			}
			base.OnEndRemoveAll();
		}
		protected override void OnAbortRemoveAll()
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.Rollback();
			}
			base.OnAbortRemoveAll();
		}
		protected override void OnIndexChanging(INNode node, int curIndex, int newIndex)
		{
			if(m_HistoryService != null)
			{
				INElement element = node as INElement;
				INElementContainer container = OwnerNode as INElementContainer;
				// Records the new index of the element within the owner container.
				m_HistoryService.RecordSetElementIndex(NFR.HistoryOperationSetElementIndex, container, element, newIndex);
			}
			base.OnIndexChanging(node, curIndex, newIndex);
		}
		#endregion
	}
}
