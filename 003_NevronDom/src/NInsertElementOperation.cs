/*
 * Undo record for inserting an element. It stores the composite's UniqueId rather than a
 * reference, a clone of the element, and the insert index. Undo looks up the composite through the
 * service and removes the child at the stored index. Redo inserts a fresh clone of the stored
 * copy, so the copy itself never joins the document and can be redone any number of times.
 */
namespace Nevron.Dom
{
	//////////////////////////////////////////////////////////////////////////////
	//NInsertElementOperation
	public class NInsertElementOperation : NOperation
	{
		//////////////////////////////////////////////////////////////////////////////
		//Constructors
		public NInsertElementOperation(	string					description,
										INElementComposite		composite, 
										INElement				element, 
										int						index) : base(description)
		{
			//store the uid of the composite
			m_CompositeUniqueId = composite.UniqueId;
			//store a copy of the element
			m_ElementCopy = (INElement)element.Clone();
			m_Index = index;
		}

		//////////////////////////////////////////////////////////////////////////////
		//Methods
		public override void Undo(NElementHistoryService service)
		{
			if(service == null)
			{
				throw new System.ArgumentNullException("service");
			}

			INElementComposite composite = service.GetElementFromUniqueId(m_CompositeUniqueId) as INElementComposite;
			if(composite == null)
			{
				// Thrown when the service cannot find an INElementComposite with the stored
				// UniqueId.
				throw new System.InvalidOperationException("Failed to resolve composite");
			}

			// Removal is by index, so the inserted element must still be at m_Index when Undo
			// runs.
			composite.RemoveChildAt(m_Index);
		}
		public override void Redo(NElementHistoryService service)
		{
			if(service == null)
			{
				throw new System.ArgumentNullException("service");
			}

			INElementComposite composite = service.GetElementFromUniqueId(m_CompositeUniqueId) as INElementComposite;
			if(composite == null)
			{
				throw new System.InvalidOperationException("Failed to resolve composite");
			}
			
			composite.InsertChild(m_Index, (INElement)m_ElementCopy.Clone());
		}

		//////////////////////////////////////////////////////////////////////////////
		//Public Properties
		#region Public Properties
		public System.Guid CompositeUniqueId
		{
			get
			{
				return m_CompositeUniqueId;
			}
		}
		public int ElementIndex
		{
			get
			{
				return m_Index;
			}
		}
		public INElement ElementCopy
		{
			get
			{
				return m_ElementCopy;
			}
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Fields
		#region Fields
		internal System.Guid m_CompositeUniqueId;
		internal int m_Index;
		internal INElement m_ElementCopy;
		#endregion
	};
}
