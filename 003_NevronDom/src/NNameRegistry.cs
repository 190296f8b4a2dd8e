using System;
using System.Collections;
using System.ComponentModel;

namespace Nevron.Dom
{
	/// <summary>
	/// Singleton (doesn't implement singleton pattern because of the static nature of the class)
	/// Holds a common registry of names, that are used to reduce the string comparisons needed 
	/// for inspecting DOM tree elemnts
	/// </summary>
	public sealed class NNameRegistry
	{
		#region Construction

		/// <summary>
		/// Private construction
		/// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
		public NNameRegistry()
		{
		}

		/// <summary>
		/// Shared static state. All access goes through lock on the table.
		/// </summary>
		static NNameRegistry()
		{
			m_NameKeyRegistry	= new Hashtable();
			// Keys come from a case-insensitive hash. The Hashtable itself is case-sensitive, so
			// "Name" and "name" are separate entries with the same key.
			m_HashCodeProvider	= new  CaseInsensitiveHashCodeProvider();
		}

		#endregion

        #region Public Methods

        /// <summary>
		/// Registers a specified name with this registry
		/// </summary>
		/// <param name="name">name</param>
		/// <returns>the key of the registered name or the keyd of the existing name</returns>
		public static int RegisterName(string name)
		{
			//check param
			CheckName(name);

			//initialize return value
			int res = 0;
			
			// Check and insert happen under one lock, so concurrent registrations of the same name
			// get the same key.
			lock(m_NameKeyRegistry)
			{
				//get the name key
				if(m_NameKeyRegistry.Contains(name))
					res = (int)m_NameKeyRegistry[name];
				else
				{
					// The key is the name's hash code, not a counter. Two different names can get
					// the same key, and nothing here detects that.
					res = m_HashCodeProvider.GetHashCode(name);
					m_NameKeyRegistry[name] = res;
				}
			}

			//exit
			return res;
		}

		/// <summary>
		/// Gets the name key for a specified name
		/// </summary>
		/// <param name="name">name</param>
		/// <returns>the name key for a specified name. If the name is not
		/// registered, an exception is thrown</returns>
		public static int GetNameKey(string name)
		{
			//check param
			CheckName(name);

			//initialize return value
			int res;
			
			lock(m_NameKeyRegistry)
			{
				//get the name key
				if(!m_NameKeyRegistry.Contains(name))
					throw new InvalidOperationException("The specified property name has not been registered");
				// Unregistered names throw, unlike RegisterName, which adds them.
				res = (int)m_NameKeyRegistry[name];
			}

			//exit
			return res;
		}

		/// <summary>
		/// Checks if a specified name is contained in the name registry
		/// </summary>
		/// <param name="name">name</param>
		/// <returns>true if the specified name is contained in the name registry, false if not</returns>
		public static bool ContainsName(string name)
		{
			//check param
			CheckName(name);

			//initialize return value
			bool res;
			
			lock(m_NameKeyRegistry)
			{
				res = m_NameKeyRegistry.Contains(name);
			}

			//exit
			return res;
		}

		#endregion

        #region Implementation

        /// <summary>
		/// Checks the name
		/// </summary>
		/// <param name="name">name</param>
		private static void CheckName(string name)
		{
			//name cannot be null
			if(name == null)
				throw new ArgumentNullException("name");
			
			//name must have length
			if(name.Length == 0)
				throw new ArgumentException("name must not be with zero length", "name");
		}

		#endregion

		#region Private Data Members

		/// <summary>
		/// Name hash code provider
		/// </summary>
		static private CaseInsensitiveHashCodeProvider	m_HashCodeProvider;

		/// <summary>
		/// Name key pair registry
		/// </summary>
		static private Hashtable						m_NameKeyRegistry;

		#endregion
	}
}
