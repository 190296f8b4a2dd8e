/*
 * Records moving a child element to a new position in its container. Both the container and the
 * element are kept as UniqueIds and found again through the service and the container on each
 * replay. Undo moves the element back to the index it had when the operation was built, and Redo
 * moves it to the requested index.
 */
using System;

namespace Nevron.Dom
{
	/// <summary>
	/// Class representing an element set index operation
	/// </summary>
	public class NSetElementIndexOperation : NOperation
	{
		#region Construction
		
		public NSetElementIndexOperation(string description,
										 INElementContainer container,
										 INElement element,
										 int newIndex)
			: base(description)
		{
			m_ElementUniqueId = element.UniqueId;
			m_ContainerUniqueId = container.UniqueId;
			// Must be read before the move is applied, since this is the position Undo restores.
			m_CurElementIndex = container.IndexOfChild(element);
			m_NewElementIndex = newIndex;           
		}

		#endregion
		
		#region Operations

        /// <summary>
        /// For example, an element moved from index 2 to 0: Undo calls SetChildIndex(element, 2)
        /// and Redo calls SetChildIndex(element, 0).
        /// </summary>
        public override void Undo(NElementHistoryService service) 
        {
            if(service == null)
                throw new ArgumentNullException("service");

            INElementContainer container = service.GetElementFromUniqueId(m_ContainerUniqueId) as INElementContainer;
            if (container == null)
                throw new InvalidOperationException("Failed to resolve container");

            // The element is looked up among the container's children, so it fails if the element
            // has been moved to another container.
            INElement element = container.GetChildFromUniqueId(m_ElementUniqueId);
            if (element == null)
                throw new InvalidOperationException("Failed to resolve element");

            container.SetChildIndex(element, m_CurElementIndex);
        }

        public override void Redo(NElementHistoryService service)
        {
           if(service == null)
                throw new ArgumentNullException("service");

            INElementContainer container = service.GetElementFromUniqueId(m_ContainerUniqueId) as INElementContainer;
            if (container == null)
                throw new InvalidOperationException("Failed to resolve container");

            INElement element = container.GetChildFromUniqueId(m_ElementUniqueId);
            if (element == null)
                throw new InvalidOperationException("Failed to resolve element");

            container.SetChildIndex(element, m_NewElementIndex);
            
        }
		#endregion
		
		#region Properties

		public Guid ContainerUniqueId
		{
			get
			{
				return m_ContainerUniqueId;
			}
		}
	
		public Guid ElementUniqueId
		{
			get
			{
				return m_ElementUniqueId;
			}
		}
		
		public int CurElementIndex
		{
			get
			{
				return m_CurElementIndex;
			}
		}
		
		public int NewElementIndex
		{
			get
			{
				return m_NewElementIndex;
			}
		}

		#endregion
		
		#region Fields
        
        internal Guid m_ContainerUniqueId;
        
        internal Guid m_ElementUniqueId;
		
		internal int m_CurElementIndex;
		
        internal int m_NewElementIndex;
		#endregion
	}
}
