using System;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Xml.Schema;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// NPropertyMaster is the default implementation of the INPropertyMaster interface.
	/// Because it is derived from object it can be inherited also by non serializeable classes
	/// </summary>
	public class NPropertyMaster : INPropertyMaster
	{
		#region Constructors
		public NPropertyMaster()
		{
			// The storage is created in the constructor because the field is marked NonSerialized.
			this.m_Properties = new NSequentialPropertyStorage();
		}
		#endregion

		#region INPropertyMaster Members

		/// <summary>
		/// Returns null both for a missing key and for a stored null, so the two cannot be told
		/// apart.
		/// </summary>
		public virtual object GetProperty(int key)
		{
			bool retrieved = false;
			object val = this.m_Properties.GetValue(key, out retrieved);

			if(retrieved)
				return val;
			return null;
		}

		/// <summary>
		/// Sets the value to the specified key
		/// </summary>
		/// <param name="key"></param>
		/// <param name="value"></param>
		public virtual void SetProperty(int key, object value)
		{
			m_Properties.SetValue(key, value);
		}
		#endregion

		#region Fields
		[NonSerialized]
		protected internal NSequentialPropertyStorage m_Properties;
		#endregion
	}
}
