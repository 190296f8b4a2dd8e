using System;
using System.Collections;

using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Indexes elements by their id and by their unique id
	/// </summary>
	public class NElementIndex
	{
		#region Constructor

		/// <summary>
		/// Ids are handed out from zero upward and reuse gaps left by unregistered elements.
		/// </summary>
		public NElementIndex()
		{
			m_hsIdIndex = new Hashtable();
			m_hsUniqueIdIndex = new Hashtable();
			m_iNextAvailableId = 0;
		}

		#endregion	// Constructor

		#region Public Methods

		public virtual INElement GetElementFromId(int id)
		{
			return m_hsIdIndex[id] as INElement;
		}

		public virtual INElement GetElementFromUniqueId(Guid uid)
		{
			return m_hsUniqueIdIndex[uid] as INElement;
		}

		//Registers a single element
		public virtual void RegisterElement(INElement element)
		{
			if (element == null)
				throw new ArgumentNullException("element");

			//build an element list
			NElementList elements = new NElementList();
			elements.Add(element);

			INElementContainer container = element as INElementContainer;
			if (container != null)
			{
				// A depth of -1 asks for every level of descendants, not only the direct children.
				elements.AddRange(container.Descendants(null, -1));
			}

			//get the list count
			int count = elements.Count;

			//check the elements unique ids
			int i = 0;
			for (; i < count; i++)
			{
				element = elements[i];
				if(element.UniqueId.Equals(Guid.Empty))
					throw new Exception("The element or one of its descendants has an invalid unique id");
			}
	
			//then break the children to elements and register them
			int id;
			Guid uid;

			for (i = 0; i < count; i++)
			{
				element = elements[i];

				//get the next availabe id
				id = QueryNextAvailableId();

				//store the cur unique id locally
				uid = element.UniqueId;

				//store the element using its id
				m_hsIdIndex[id] = element;

				//store the element using its unique id
				m_hsUniqueIdIndex[uid] = element;

				// The id is written to the element only after both tables hold it, so a second
				// element never gets the same id.
				element.Id = id;
			}
		}

		//Unregisters a single element
		public virtual void UnregisterElement(INElement element)
		{
			if (element == null)
				throw new ArgumentNullException("element");

			//build an element list
			NElementList elements = new NElementList();
			elements.Add(element);

			INElementContainer container = element as INElementContainer;
			if (container != null)
			{
				elements.AddRange(container.Descendants(null, -1));
			}

			//get the list count
			int count = elements.Count;

			int id;
			Guid uid;

			//then break the children to elements and unregister them
			for (int i = 0; i < count; i++)
			{
				element = elements[i];

				//store the cur id locally
				id = element.Id;

				//store the cur unique id locally
				uid = element.UniqueId;

				//remove the element by its id
				m_hsIdIndex.Remove(id);

				//remove the element by its unique id
				m_hsUniqueIdIndex.Remove(uid);

//if we removed the element with the smallest id so far,
//remember to start query the next availabe id from it
				if (m_iNextAvailableId > id)
				{
					m_iNextAvailableId = id;
				}

				element.Id = -1;
			}
		}

		public virtual bool ContainsElementWithId(int id)
		{
			return m_hsIdIndex.ContainsKey(id);
		}

		public virtual bool ContainsElementWithUniqueId(Guid uid)
		{
			return m_hsUniqueIdIndex.ContainsKey(uid);
		}

		/// <summary>
		/// Scans upward past taken ids and then moves the start one past the result. Example: with
		/// ids 0 and 1 taken, this returns 2 and the next scan starts at 3.
		/// </summary>
		public virtual int QueryNextAvailableId()
		{
			int id = m_iNextAvailableId;

			while(m_hsIdIndex.ContainsKey(id))
				id++;

			m_iNextAvailableId = id + 1;

			return id;
		}

		/// <summary>
		/// The next available id is kept, so ids after a clear continue from the old position
		/// unless Rebuild runs.
		/// </summary>
		public virtual void Clear()
		{
			m_hsIdIndex.Clear();
			m_hsUniqueIdIndex.Clear();
		}

		/// <summary>
		/// Reindexes the tree using the ids the elements already carry. Every element must have a
		/// non-empty unique id and an id other than -1, checked before the tables are cleared.
		/// </summary>
		public virtual void Rebuild(INElement element)
		{
			if (element == null)
				throw new ArgumentNullException("element");
		
			//build an element list
			NElementList elements = new NElementList();
			elements.Add(element);

			INElementContainer container = element as INElementContainer;
			if (container != null)
			{
				elements.AddRange(container.Descendants(null, -1));
			}

			//get the list count
			int count = elements.Count;

			//check the elements unique ids and ids
			int i = 0;
			for (; i < count; i++)
			{
				element = elements[i];
				if(element.UniqueId.Equals(Guid.Empty))
					throw new Exception("The element or one of its descendants has an invalid unique id");

				if (element.Id == -1)
					throw new Exception("The element or one of its descendants has an invalid id");
			}

			//clear the element cache
			m_hsIdIndex.Clear();
			m_hsUniqueIdIndex.Clear();

			//then break the children to elements and register them
			int id;
			Guid uid;

			for (i = 0; i < count; i++)
			{
				element = elements[i];

				//store the cur id locally
				id = element.Id;

				//store the cur unique id locally
				uid = element.UniqueId;

				//store the element using its id
				m_hsIdIndex[id] = element;

				//store the element using its unique id
				m_hsUniqueIdIndex[uid] = element;
			}

			//reset the next available id
			m_iNextAvailableId = 0;

			// The next id becomes the lowest free id counted from zero.
			while(m_hsIdIndex.ContainsKey(m_iNextAvailableId))
				m_iNextAvailableId++;

			return;
		}

		#endregion	// Public Methods

		#region Public Properties

		/// <summary>
		/// Both tables are returned directly, so outside changes bypass the id bookkeeping.
		/// </summary>
		public Hashtable IdIndex
		{
			get
			{
				return m_hsIdIndex;
			}
		}


		public Hashtable UniqueIdIndex
		{
			get
			{
				return m_hsUniqueIdIndex;
			}
		}

		#endregion	// Public Properties

		#region Fields

		//hashtable with (Id, INElement) pairs
		internal Hashtable m_hsIdIndex;

		//hashtable with (UniqueElementId, INElement) pairs
		internal Hashtable m_hsUniqueIdIndex;

		//The next availabe element id
		internal int m_iNextAvailableId;

		#endregion	// Fields
	}
}
