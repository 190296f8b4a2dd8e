using System.Collections;
using System.ComponentModel;

namespace Nevron.Editors
{
	/// <summary>
	/// The user control that edits an item in an NCollectionForm: besides the item it knows the edited
	/// collection and the form that shows it.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class ObjectUserControlBase : NObjectUserControl
	{
		public virtual void SetCollection(IList collection)
		{
			m_Collection = collection;
		}

		public virtual void SetContainer(NCollectionForm container)
		{
			m_Container = container;
		}

		protected IList m_Collection;
		protected NCollectionForm m_Container;
	}

	/// <summary>
	/// An item of an NCollectionForm collection that is edited in its own user control rather than in
	/// the property grid.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public interface NObjWithUserControlHolder
	{
		ObjectUserControlBase GetUserControl();
	}
}
