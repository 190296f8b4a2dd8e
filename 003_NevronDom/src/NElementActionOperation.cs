/*
 * An operation that carries no data change. When replayed, it tells the element, if it implements
 * INHistoryCallback, that a history action with this description happened.
 */
using System;


using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Represents an action on an element, which is passed to the element history callback
	/// </summary>
	public class NElementActionOperation : NOperation
	{
		#region Constructors

		public NElementActionOperation(string description, INElement element)
			: base(description)
		{
			m_ElementUniqueId = element.UniqueId;
		}

		#endregion	// Constructors

		#region Operations

		/// <summary>
		/// Undo and Redo both land here through NOperation. An element found by the service that
		/// lacks INHistoryCallback is skipped without error.
		/// </summary>
		public override void Execute(NElementHistoryService service)
		{
			if (service == null)
				throw new ArgumentNullException("service");

			INElement element = service.GetElementFromUniqueId(m_ElementUniqueId);

			if (element == null)
				throw new InvalidOperationException("Failed to resolve element");

			INHistoryCallback notificationCallback = element as INHistoryCallback;

			if(notificationCallback != null)
				notificationCallback.OnHistoryAction(m_sDescription);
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

		#endregion

		#region Fields

		internal Guid m_ElementUniqueId;

		#endregion // Fields
	}
}
