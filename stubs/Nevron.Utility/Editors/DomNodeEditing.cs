// Stand-in for the outside Nevron.Utility lists that the collection editors (NCollectionEditorUC,
// NCollectionForm) edit: a list that names the type of its items and clones into a list of its own type
// with each cloneable item cloned, and a list of reference holders that binds its items to a provider.
using System;
using System.Collections;

namespace Nevron.Utility
{
	public partial class NArrayList : ArrayList
	{
		/// <summary>The type of the items; a typed list names its own.</summary>
		public virtual Type ItemType
		{
			get { return typeof(object); }
		}

		public override object Clone()
		{
			NArrayList list = (NArrayList)Activator.CreateInstance(GetType());
			foreach (object item in this)
			{
				ICloneable cloneable = item as ICloneable;
				list.Add(cloneable != null ? cloneable.Clone() : item);
			}
			return list;
		}
	}

	public partial class NReferenceHolderArrayList : NArrayList
	{
		INReferenceProvider m_Provider;

		public void UpdateReferences(INReferenceProvider provider)
		{
			m_Provider = provider;
			foreach (object item in this)
			{
				INReferenceHolder holder = item as INReferenceHolder;
				if (holder != null)
					holder.UpdateReferences(provider);
			}
		}

		public INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}
	}
}
