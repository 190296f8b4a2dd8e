using System;
using System.Reflection;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Operation type that is used to persist element state or part of it.
	/// To increase performance, the element state change operation supports field based backup that
	/// allows to backup a single or a group of fields of an element instead of its entire state.
	/// </summary>
	public class NElementStateChangeOperation : NOperation
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="description">Description of the operation</param>
		/// <param name="element">Element to change state of.</param>
		/// <param name="hint">Custom hint with respect to the type of state change performed</param>
		public NElementStateChangeOperation(string description, INElement element, string hint) : 
																			base(description)
		{
			//this is a state change
			this.m_ElementId	= element.UniqueId;
			// The hint is passed unchanged to the element's history callbacks.
			this.m_Hint			= hint;
			this.m_StateChange	= true;
			this.m_FieldNames	= null;
			this.m_FieldValues	= null;
			// Whole-state mode keeps a clone of the element. If Clone returns something that is
			// not an INElement, the backup is null.
			this.m_ElementState = element.Clone() as INElement;
		}
        
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="description">Description of the operation</param>
		/// <param name="element">Element to change fields of.</param>
		/// <param name="fields">Names of the fields to save state of</param>
		/// <param name="hint">Custom hint with respect to the type of state change performed</param>
		public NElementStateChangeOperation(string description, INElement element, 
											string[] fields, string hint) : 
											base(description)
		{
			this.m_ElementId	= element.UniqueId;
			this.m_Hint			= hint;
			this.m_StateChange	= false;
			this.m_ElementState	= null;
			// The names array is copied, so later changes to the caller's array do not affect the
			// operation.
			this.m_FieldNames	= (string[])fields.Clone();
			this.m_FieldValues	= new object[fields.Length];

			//copy field values
			for(int i=0; i<m_FieldNames.Length; i++)
				m_FieldValues[i] = NReflector.GetFieldValueCopy(element, m_FieldNames[i]);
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
			if(element == null)
			{
				// An id the service can no longer resolve is an error.
				throw new InvalidOperationException("Failed to resolve element");
			}

			//check if this element wants to be notified
			INHistoryCallback callback = element as INHistoryCallback;
			// The changing callback runs before any field is touched. The changed callback runs
			// only if the restore completes, because an exception skips it.
			if(callback != null)
				callback.OnStateChangingFromHistory(m_Hint);

			//restore the state from the backup
			if(m_StateChange)
			{
				//first we must clone the element - otherwise we loose all references to the orignal
				//element state
				object tempBackup = element.Clone();

				//force a deep copy to restore all references to the cloned backup
				NReflector.DeepCopyFields(m_ElementState, element, null, FieldAttributes.Public | FieldAttributes.Private,
										  FieldAttributes.Static | FieldAttributes.NotSerialized);

				// The pre-restore clone becomes the new backup, so the next Execute swaps back.
				// This makes undo and redo one method.
				m_ElementState = tempBackup;
			}
			else
			{
				// Each slot is swapped with the current field value, which toggles as for the
				// property operation.
				for(int i=0; i<m_FieldNames.Length; i++)
					m_FieldValues[i] = NReflector.ReplaceFieldValue(element, m_FieldNames[i], m_FieldValues[i]);
			}

			//check if this element wants to be notified
			if(callback != null)
				callback.OnStateChangedFromHistory(m_Hint);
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
		/// Gets the custom hint with respect to the type of state change performed
		/// </summary>
		public string Hint
		{
			get
			{
				return m_Hint;
			}
		}

		/// <summary>
		/// Specifies whether this is a state change or a field values change
		/// </summary>
		public bool StateChange
		{
			get
			{
				return m_StateChange;
			}
		}

		/// <summary>
		/// Gets the copy element state that is used when this is a state change
		/// </summary>
		public object ElementCopy
		{
			get
			{
				return m_ElementState;
			}
		}

		/// <summary>
		/// Gets the names of the fields to change when this is a field change
		/// </summary>
		public string[] FieldNames
		{
			get
			{
				return m_FieldNames;
			}
		}

		/// <summary>
		/// Gets the copy of the value of the specified fields
		/// </summary>
		public object[] FieldValuesCopies
		{
			get
			{
				return m_FieldValues;
			}
		}

		#endregion

		#region Private Data Members

		/// <summary>
		/// Id of the element to change.
		/// </summary>
		internal Guid		m_ElementId;

		/// <summary>
		/// Custom hint with respect to the type of state change performed.
		/// </summary>
		internal string		m_Hint;

		/// <summary>
		/// True id the state of the element is to be changed (in this case Element should not be null),
		/// False if only certain fields are to be changed (in this case FieldNames, FieldValues should not be null)
		/// </summary>
		internal bool		m_StateChange;

		/// <summary>
		/// Copy of the state of the element to be changed or null in case only field change is to be performed
		/// </summary>
		internal object		m_ElementState;

		/// <summary>
		/// Names of the fields to change if only certain fields are to be changed.
		/// </summary>
		internal string[]	m_FieldNames;


		/// <summary>
		/// Copy of the values of the provided fields.
		/// </summary>
		internal object[]	m_FieldValues;

		#endregion
	}
}
