using System.Collections;

namespace Nevron.Dom
{
	/// <summary>
	/// Represents a property bag. Derive from it in order to store information as properties.
	/// </summary>
	public abstract class NPropertyBag
	{
		#region Constructor

		public NPropertyBag()
		{
			m_Values = new Hashtable();
		}

		#endregion	// Constructor

		#region Protected Functions

		protected bool Contains(int hashCode)
		{
			return m_Values.ContainsKey(hashCode);
		}

		protected object GetValue(int hashCode)
		{
			return m_Values[hashCode];
		}

		protected void SetValue(int hashCode, object value)
		{
			m_Values[hashCode] = value;
		}

		protected void Remove(int hashCode)
		{
			m_Values.Remove(hashCode);
		}

		#endregion	// Protected Functions

		#region Fields
		internal Hashtable m_Values;
		#endregion
	}
}
