using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.Editors
{
	/// <summary>
	/// A user control that edits one object in an object form (NObjectForm): it shows the object,
	/// writes the edits back to it and names the caption of the form.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NObjectUserControl : UserControl
	{
		public NObjectUserControl()
		{
		}

		/// <summary>Shows the object in the control.</summary>
		public virtual void UpdateFromObject(object obj)
		{
		}

		/// <summary>Writes the control's edits to the object (or replaces it).</summary>
		public virtual void UpdateObject(ref object obj)
		{
		}

		/// <summary>The caption of the form; empty lets the form choose.</summary>
		public virtual string GetCaption()
		{
			return "";
		}
	}
}
