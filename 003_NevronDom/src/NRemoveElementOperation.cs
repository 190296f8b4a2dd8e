/*
 * Records removing a child element from a composite so the removal can be undone and redone. The
 * constructor keeps the composite's UniqueId, a clone of the element and its index. Undo inserts a
 * fresh clone at that index, and Redo removes whatever child sits at that index.
 */
using System;

namespace Nevron.Dom
{
	/// <summary>
	/// Encapsulates an remove element operation
	/// </summary>
	public class NRemoveElementOperation : NOperation
	{
		#region Construction
		/// <summary>
		/// Must be built while the element is still a child: IndexOfChild is read here, and a later
		/// read would not find the element.
		/// </summary>
		public NRemoveElementOperation(string description,
									   INElementComposite composite,
									   INElement element) 
			: base(description)
		{
			
			m_CompositeUniqueId = composite.UniqueId;
			
			m_ElementCopy = (INElement)element.Clone();
			
			m_ElementIndex = composite.IndexOfChild(element);
            
		}
		#endregion
		
		#region Operations

        public override void Undo(NElementHistoryService service) 
        {
            if(service == null)
                throw new ArgumentNullException("service");

            INElementComposite composite = service.GetElementFromUniqueId(m_CompositeUniqueId) as INElementComposite;
            
            if (composite == null)
                throw new InvalidOperationException("Failed to resolve composite");

            // A new clone is inserted each time, so the stored copy stays unchanged across
            // repeated undo and redo cycles.
            INElement element = (INElement)m_ElementCopy.Clone();

            composite.InsertChild(m_ElementIndex, element);
        }


        public override void Redo(NElementHistoryService service)
        {
            if(service == null)
                throw new ArgumentNullException("service");

			INElementComposite composite = service.GetElementFromUniqueId(m_CompositeUniqueId) as INElementComposite;
            
			if (composite == null)
				throw new InvalidOperationException("Failed to resolve composite");

            // Removal is by position, not identity, so the composite's child order must match what
            // Undo left there.
            composite.RemoveChildAt(m_ElementIndex);
        }
		#endregion

		#region Properties
		
		public Guid CompositeUniqueId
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
				return m_ElementIndex;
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
		
		#region Fields
        
        internal Guid m_CompositeUniqueId;
		
		internal int m_ElementIndex;
		
		internal INElement m_ElementCopy;
		
		#endregion
	}
}
