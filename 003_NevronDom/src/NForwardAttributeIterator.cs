using System;
using System.Collections;

using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Forward iterator for attributes only
	/// </summary>
	public class NForwardAttributeIterator : INIterator
	{
		#region Construction

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="root">Root object</param>
		public NForwardAttributeIterator(object root)
		{
			// The constructor does not call Reset, so the root's attributes are not on the stack
			// until Reset is called or RootObject is set.
			m_RootObject = root;

			m_AttributesToProcess = new Stack();
		}

		#endregion

		#region INIterator Members

		/// <summary>
		/// Gets or sets the root object.
		/// </summary>
		public object RootObject
		{
			get
			{
				return m_RootObject;
			}
			set
			{
				if(value == null)
					throw new ArgumentNullException();
				m_RootObject = value;
				// Setting the root restarts the walk from the new root.
				this.Reset();
			}
		}
		/// <summary>
		/// Resets the iterator to its starting state.
		/// </summary>
		public virtual void Reset()
		{
			//reset the stacks
			m_AttributesToProcess.Clear();

			// The root itself is never returned. Only its attributes are seeded.
			PushObject(m_RootObject);
		}
        
		/// <summary>
		/// Gets the first attribute before the stack or null if we have reached the end
		/// </summary>
		/// <returns>the first attribute before the stack or null if we have reached the enumd</returns>
		public virtual object MoveNext()
		{
			//Check if we have any more elements
			if(m_AttributesToProcess.Count == 0)
				return null;
			
			//get the first attribute from the stack
			object attribute = m_AttributesToProcess.Pop();
			
			//expand the current attribute (pushing it's children onto the attribute stack)
			INAttributeContainer attrContainer = attribute as INAttributeContainer;
			
			// Children are pushed after the parent has been popped, so they come out before the
			// parent's remaining siblings. This gives a depth-first order.
			if(attrContainer != null)
				this.AddAttributes(attrContainer.Attributes);

			//process indexed attributes
			INIndexedAttributeContainer iaContainer = attribute as INIndexedAttributeContainer;
			
			// Indexed lists are pushed after the plain attributes, so they are popped, and so
			// visited, before them.
			if(iaContainer != null)
			{
				//call GetAttributesAt for each index
				int count = iaContainer.GetAttributesCount();

				for(int index = 0; index < count; index++)
					AddAttributes(iaContainer.GetAttributesAt(index));
			}

			// Returns null when the stack is empty. Because null entries are never pushed, a null
			// result only ever means the end.
			return attribute;
		}
  
		#endregion

		#region Helpers

		/// <summary>
		/// Iterator stuff
		/// </summary>
		/// <param name="obj">object</param>
		protected void PushObject(object obj)
		{
			//process attribute containers
			INAttributeContainer attrContainer = obj as INAttributeContainer;
			
			if(attrContainer != null)
				this.AddAttributes(attrContainer.Attributes);

			//process indexed attributes
			INIndexedAttributeContainer iaContainer = obj as INIndexedAttributeContainer;
			
			if(iaContainer != null)
			{
				//call GetAttributesAt for each index
				int count = iaContainer.GetAttributesCount();

				for(int index = 0; index < count; index++)
					AddAttributes(iaContainer.GetAttributesAt(index));
			}
		}

		/// <summary>
		/// Adds attributes to the process stack
		/// </summary>
		/// <param name="attributes">attributes to add</param>
		protected void AddAttributes(NAttributeList attributes)
		{
			//check if we have attributes
			if(attributes == null)
				return;

			int count = attributes.Count;

			// Pushing in list order makes the last attribute pop first, so siblings are visited in
			// reverse.
			for(int i=0; i<count; i++)
				if(attributes[i] != null)
					m_AttributesToProcess.Push(attributes[i]);
		}

		#endregion

		#region	Fields

		/// <summary>
		/// Root object
		/// </summary>
		protected object		m_RootObject;

		/// <summary>
		/// Attributes to process
		/// </summary>
		protected Stack			m_AttributesToProcess;

		#endregion
	}
}
