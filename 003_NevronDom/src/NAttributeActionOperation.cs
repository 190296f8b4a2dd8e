using System;

namespace Nevron.Dom
{
	#region NAttributeActionOperation

	/// <summary>
	/// Represents an undoable action operation of an INAttribute.
	/// Instances of this type are used internally by the NElementHistoryService class.
	/// </summary>
	public class NAttributeActionOperation : NOperation
	{
		#region Fields

		internal Guid		m_ElementUniqueId;
		internal string		m_AttributeName;

		#endregion

		#region Construction

		/// <summary>
		/// NAttributeActionOperation constructor.
		/// </summary>
		/// <param name="description">Description of the operation.</param>
		/// <param name="element">The target element.</param>
		/// <param name="attributeName">The attribute name.</param>
		public NAttributeActionOperation(string description, INElement element, string attributeName) : 
			base(description)
		{
			// Only the element's Guid is kept, so element must not be null, and the element is
			// looked up again later through the service.
			this.m_ElementUniqueId = element.UniqueId;
			this.m_AttributeName = attributeName;
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Implements the actual execute phase of the operation.
		/// Calls the INHistoryCallback.OnHistoryAction method of the attribute, registered for
		/// history callbacks. Throws an exception on failure.
		/// </summary>
		/// <param name="service">Service that invokes the operation.</param>
		public override void Execute(NElementHistoryService service)
		{
			// Both the element and the attribute must resolve, otherwise the method throws. An
			// attribute that does not implement INHistoryCallback is skipped silently.
			if(service == null)
				throw new ArgumentNullException("service");

			// resolve the element
			INElement node = service.GetElementFromUniqueId(m_ElementUniqueId);

			// check result
			if(node == null)
				throw new InvalidOperationException("Failed to resolve element");

			//resolve the attribute
			INAttribute attribute = node.GetAttributeByName(m_AttributeName);

			if(attribute == null)
				throw new InvalidOperationException("Failed to resolve element attribute");

			INHistoryCallback callback = attribute as INHistoryCallback;
			if(callback != null)
				callback.OnHistoryAction(m_sDescription);
		}

		#endregion

		#region Properties 

		/// <summary>
		/// Gets the unique id of the element.
		/// </summary>
		public Guid ElementUniqueId
		{
			get
			{
				return this.m_ElementUniqueId;
			}
		}
		/// <summary>
		/// Gets the name of the attribute.
		/// </summary>
		public string AttributeName
		{
			get
			{
				return this.m_AttributeName;
			}
		}

		#endregion
	}

	#endregion
}
