/*
 * Records a change to one named property of one named attribute of an element, so the history
 * service can replay it. The constructor keeps the element's UniqueId, the two names and a copy of
 * the property's current value. Execute finds the element again through the service and hands the
 * kept value to NReflector.ReplacePropertyValue. It then stores what that call returns, so each
 * later Execute (Undo and Redo both route to it through NOperation) works from the latest swapped
 * value.
 */
using System;


using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Represents a change of a property of an element attribute
	/// </summary>
	public class NAttributePropertyChangeOperation : NOperation
	{
		#region Constructors

		public NAttributePropertyChangeOperation(string description, INElement element, string attributeName, string propertyName)
			: base(description)
		{
			// Only the UniqueId is kept, not the element reference, so Execute can find the
			// element again later.
			m_ElementUniqueId = element.UniqueId;
			
			m_AttributeName = attributeName;
			
			m_PropertyName = propertyName;
			
			object attribute = element.GetAttributeByName(attributeName);
			m_PropertyValueCopy = NReflector.GetPropertyValueCopy(attribute, propertyName);
		}

		#endregion	// Constructors

		#region Operations

		public override void Execute(NElementHistoryService service)
		{
			if (service == null)
				throw new ArgumentNullException("service");

			INElement element = service.GetElementFromUniqueId(m_ElementUniqueId);

			if (element == null)
				throw new InvalidOperationException("Failed to resolve element");

			object attribute = element.GetAttributeByName(m_AttributeName);

			if (attribute == null)
				throw new InvalidOperationException("Failed to resolve element attribute");

			// The result replaces the stored copy, so the next Undo or Redo passes that value
			// back.
			m_PropertyValueCopy = NReflector.ReplacePropertyValue( attribute, m_PropertyName, m_PropertyValueCopy);
		}

		#endregion // Operations

		#region Public Properties

		public Guid ElementUniqueId
		{
			get
			{
				return m_ElementUniqueId;
			}
		}

		public string AttributeName
		{
			get
			{
				return m_AttributeName;
			}
		}

		public string PropertyName
		{
			get
			{
				return m_PropertyName;
			}
		}

		public object PropertyValueCopy
		{
			get
			{
				return m_PropertyValueCopy;
			}
		}

		#endregion

		#region Fields

		internal Guid 	m_ElementUniqueId;
		internal string m_AttributeName;
		internal string m_PropertyName;
		internal object m_PropertyValueCopy;

		#endregion // Fields
	}
}
