using System;
using System.Reflection;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Undo/redo operation for an attribute, either a full state snapshot or a set of named fields.
	/// Each Execute swaps the stored state with the live one, so calling it again reverses it.
	/// </summary>
	public class NAttributeStateChangeOperation: NOperation
	{
		#region Fields

		// Element unique ID
		internal Guid m_ElementUniqueId;
		// Attribute name
		internal string m_AttributeName;
		// Hint
		internal string m_Hint;
		// State change
		internal bool m_StateChange;
		// Attribute copy
		internal object m_AttributeCopy;
		// Field names
		internal string[] m_FieldNames;
		// Field values copies
		internal object[] m_FieldValuesCopies;

		#endregion

		#region Constructors

		// NAttributeStateChangeOperation(description, element, attribute_name, hint)
		public NAttributeStateChangeOperation(string description, INElement element, string attributeName, string hint): base(description)
		{
			// state by attribute name
			m_ElementUniqueId = element.UniqueId;
			// The element is kept by unique id rather than by reference, so it is looked up again
			// from the history service on execution.
			m_AttributeName = attributeName;
			m_Hint = hint;
			m_StateChange = true;
            
			m_FieldValuesCopies = null;
			m_FieldNames = null;
            
			// store a copy of the attribute's state and prepare an operation
			object attribute_copy = element.GetAttributeByName(attributeName);

			// The attribute must exist and implement ICloneable, otherwise this throws.
			m_AttributeCopy = (attribute_copy as ICloneable).Clone();
		}
		// NAttributeStateChangeOperation(description, element, attribute_name, field_names, hint)
		public NAttributeStateChangeOperation(string description, INElement element, string attributeName, string[] fields, string hint): base(description)
		{
			// state by attribute name
			m_ElementUniqueId = element.UniqueId;
			m_AttributeName = attributeName;
			m_Hint = hint;
			m_StateChange = false;
			m_AttributeCopy = null;

			// The names array is copied so later changes to the caller's array do not affect the
			// operation.
			m_FieldNames = (string[])fields.Clone();					
			m_FieldValuesCopies = new object[fields.Length];
			
			// copy the fields first
            object attribute = element.GetAttributeByName(attributeName);
			
			for (int i = 0; i < m_FieldNames.Length; i++)
			{
				m_FieldValuesCopies[i] = NReflector.GetFieldValueCopy(attribute, m_FieldNames[i]);
			}
		}

		#endregion

		#region NOperation overrides

		// Execute(service)
		public override void Execute(NElementHistoryService service)
		{
			if (service == null)
				throw new ArgumentNullException("service");

			// resolve the element and the history aware object
			INElement element = service.GetElementFromUniqueId(m_ElementUniqueId);

			if (element == null)
				throw new InvalidOperationException("Failed to resolve element");
			
			object attribute = element.GetAttributeByName(m_AttributeName);

			if (attribute == null)
				throw new InvalidOperationException("Failed to resolve element attribute");

			// check if the attribute supports calback messages
			INHistoryCallback callback = attribute as INHistoryCallback;

			// inform the history aware object that the state is changing
			if (callback != null)
				callback.OnStateChangingFromHistory(m_Hint);

			// carry out the operation
			if (m_StateChange)
			{
				// save a clone and deep copy in it the other object
				object attribute_clone = (attribute as ICloneable).Clone();

				// The live attribute is overwritten in place from the snapshot, so other holders
				// of the reference still see it. Static and non-serialized fields are skipped.
				NReflector.DeepCopyFields(m_AttributeCopy, 								// from
					attribute, 															// to
					null, 																// deep copy subtree root
					FieldAttributes.Public | FieldAttributes.Private,					// inclusive attributes
					FieldAttributes.Static | FieldAttributes.NotSerialized);			// exclusive attributes

				// use the clone for a copy in the next execution
				m_AttributeCopy = attribute_clone;
			}
			else
			{		
				// swap each field
				for (int i = 0; i < m_FieldNames.Length; i++)
				{
					// ReplaceFieldValue returns the previous value, which is stored so the next
					// Execute swaps it back.
					m_FieldValuesCopies[i] = NReflector.ReplaceFieldValue(attribute, m_FieldNames[i], m_FieldValuesCopies[i]);
                }
			}

			// inform the history aware object that the state is changed
			if (callback != null)
				callback.OnStateChangedFromHistory(m_Hint);
		}

		#endregion
		
		#region Properties

		// ElementUniqueId
		public Guid ElementUniqueId
		{
			get
			{
				return m_ElementUniqueId;
			}
		}
		// AttributeName
		public string AttributeName
		{
			get
			{
				return m_AttributeName;
			}
		}
		// Hint
		public string Hint
		{
			get
			{
				return m_Hint;
			}
		}
		// StateChange
		public bool StateChange
		{
			get
			{
				return m_StateChange;
			}
		}
		// AttributeCopy
		public object AttributeCopy
		{
			get
			{
				return m_AttributeCopy;
			}
		}
		// FieldNames
		public string[] FieldNames
		{
			get
			{
				return m_FieldNames;
			}
		}
		// FieldValuesCopies
		public object[] FieldValuesCopies
		{
			get
			{
				return m_FieldValuesCopies;
			}
		}
		#endregion
		
	}
}
