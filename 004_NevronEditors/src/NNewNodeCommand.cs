using System.Windows.Forms;
using System.ComponentModel;
using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.Editors
{
	// Summary:
	// A command that creates a new node for a collection
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NNewCollectionNodeCommand : NContainerNodeCommand
	{
		protected NInstanceList m_Collection;

		// Summary:
		// Constructor
		public NNewCollectionNodeCommand(string tooltipText) : base(tooltipText)
		{
		}
		// Summary:
		// Constructor
		public NNewCollectionNodeCommand(string tooltipText, NInstanceList collection) : base(tooltipText)
		{
			m_Collection = collection;
		}

		// Summary:
		// Overriden to let the user create a new node for the collection in a form
		public override INNode CreateNewNode()
		{
			// The form receives the collection so it can offer the types that collection accepts.
			NCreateObjectInstanceForm form = new NCreateObjectInstanceForm(m_Collection);		
			form.Text = this.TooltipText;
			// Only Cancel returns null; any other dialog result yields NewObject, which may be
			// null.
			if(form.ShowDialog() == DialogResult.Cancel)
				return null;

			return (INNode)form.NewObject;
		}
	}
}
