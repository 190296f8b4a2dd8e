using System;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Operation type that is used to persist element property change.
	/// </summary>
	public class NElementPropertyChangeOperation : NOperation
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="description">Description of the operation</param>
		/// <param name="element">Element to change property of.</param>
		/// <param name="propertyName">Name of the property to save</param>
		public NElementPropertyChangeOperation(string description, INElement element, string propertyName) : 
																			base(description)
		{
			// The element is stored by id, not by reference, so Execute can resolve a later live
			// instance through the service. A null element throws here.
			m_ElementId		= element.UniqueId;
			m_PropertyName	= propertyName;
			// Captures a copy of the value, so later changes to the element do not alter the
			// backup.
			m_PropertyValue	= NReflector.GetPropertyValueCopy(element, propertyName);
		}

		#endregion

		#region Overridden NOperation Members

		/// <summary>
		/// Executes the payload of this operation.
		/// <param name="service">Ref to the NHistoryService that initiated the call</param>
		/// </summary>
		public override void Execute(NElementHistoryService service)
		{
			if(service == null)
				throw new ArgumentNullException("service");

			//get the element
			INElement element = service.GetElementFromUniqueId(m_ElementId);
			// An id the service can no longer resolve is an error, not a silent no-op.
			if(element == null)
				throw new InvalidOperationException("Failed to resolve element");

			//restore the state from the backup
			m_PropertyValue = NReflector.ReplacePropertyValue(element, m_PropertyName, m_PropertyValue);
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the id of the element that has been changed
		/// to perform this operation
		/// </summary>
		public Guid ElementUniqueId
		{
			get
			{
				return m_ElementId;
			}
		}

		/// <summary>
		/// Gets the name of the property that has been changed
		/// </summary>
		public string PropertyName
		{
			get
			{
				return m_PropertyName;
			}
		}

		/// <summary>
		/// Gets the value of the property before the change (cloned)
		/// </summary>
		public object PropertyValueCopy
		{
			get
			{
				return m_PropertyValue;
			}
		}

		#endregion

		#region Private Data Members

		/// <summary>
		/// Id of the element to change.
		/// </summary>
		internal Guid	m_ElementId;

		/// <summary>
		/// Name of the property that has been changed
		/// </summary>
		internal string	m_PropertyName;

		/// <summary>
		/// Value of the property before the change (cloned)
		/// </summary>
		internal object m_PropertyValue;

		#endregion
	}
}
