/*
 * Maps integer keys to delegates in a Hashtable. Adding under a key that is already used combines
 * the handlers into one multicast delegate, and removing the last handler drops the key, so
 * IsEmpty reports whether any handlers remain.
 */
using System;
using System.Collections;

namespace Nevron.Dom
{
	public class NDelegateStorage
	{
		#region Construction

		public NDelegateStorage()
		{
			m_Ht_Data = new Hashtable();
		}

		#endregion // Construction

		#region Operations

		public virtual Delegate GetDelegate(int key)
		{
			// Returns null for an unknown key or for a stored value that is not a Delegate.
			return m_Ht_Data[key] as Delegate;
		}

		public virtual bool Contains(int key)
		{
			return m_Ht_Data.Contains(key);
		}

		public virtual void Clear()
		{
			m_Ht_Data.Clear();
		}

		/// <summary>
		/// When the key already holds a delegate, the new one is appended with Delegate.Combine. A
		/// null or non-delegate entry is overwritten.
		/// </summary>
		public virtual void AddDelegate(int key, Delegate delegateToAdd)
		{
			if(delegateToAdd == null)
				throw new ArgumentNullException("delegateToAdd");

			if(!m_Ht_Data.ContainsKey(key))
			{
				m_Ht_Data.Add(key, delegateToAdd);
			}
			else
			{
				Delegate delegateToUpdate = m_Ht_Data[key] as Delegate;
				if(delegateToUpdate == null)
				{
					m_Ht_Data[key] = delegateToAdd;
				}
				else
				{
					m_Ht_Data[key] = Delegate.Combine(delegateToUpdate, delegateToAdd);
				}
			}
		}

		/// <summary>
		/// An unknown key is ignored. When Delegate.Remove leaves nothing, or the entry was not a
		/// delegate, the key is removed.
		/// </summary>
		public virtual void RemoveDelegate(int key, Delegate delegateToRemove)
		{
			if(delegateToRemove == null)
				throw new ArgumentNullException("delegateToRemove");

			if(!m_Ht_Data.ContainsKey(key))
				return;

			Delegate delegateToUpdate = m_Ht_Data[key] as Delegate;

			if(delegateToUpdate != null)
			{
				delegateToUpdate = Delegate.Remove(delegateToUpdate, delegateToRemove);
			}

			if(delegateToUpdate == null)
			{
				m_Ht_Data.Remove(key);
			}
			else
			{
				m_Ht_Data[key] = delegateToUpdate;
			}
		}

		public virtual bool IsEmpty()
		{
			return m_Ht_Data.Count == 0;
		}
		
		#endregion // Operations

		#region Fields

		private Hashtable m_Ht_Data;

		#endregion // Fields
	}
}
