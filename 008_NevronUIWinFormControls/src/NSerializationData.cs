/*
 * Base for the serializable data objects. m_Type records the type to recreate, and subclasses
 * implement saving, loading and creation. SavedFlag is not serialized, so IsSaved reads false
 * after deserialization until SetSavedCore sets it.
 */
using System;

namespace Nevron.UI.WinForm.Controls
{
	[Serializable]
	public abstract class NSerializationData
	{
		// the type of object for serialziation data
		protected internal Type m_Type;
		[NonSerialized]
		internal bool SavedFlag;

        public NSerializationData()
        {
            m_Type = null;
        }


		public abstract void SaveData();
		public abstract void LoadData();

		public abstract object CreateObject();

		protected virtual void SetSavedCore( bool bSaved )
		{
            SavedFlag = bSaved;
		}

        public Type Type { get { return this.m_Type; } }
        public bool IsSaved { get { return SavedFlag; } }
	}
}
