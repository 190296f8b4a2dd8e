using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	#region PublicInfrastructure

	/// <summary>
	/// Pass the construction parameters to the CreateListBoxItem callback.
	/// Passed as argument to the CreateListBoxItem callback.
	/// </summary>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public struct NDomNodeListBoxItemArgs
	{
		/// <summary>
		/// The argument order differs from the field order: the list box is first here but last
		/// among the fields.
		/// </summary>
		public NDomNodeListBoxItemArgs(
			NListBox listBox, 
			INNodeComposite nodeComposite,
			NDomNodeListBoxItemBuilder listBoxItemBuilder)
		{
			// Every field is stored as given; none is checked for null.
			this.NodeComposite = nodeComposite;
			this.ListBoxItemBuilder = listBoxItemBuilder;
			this.ListBox = listBox;
		}

		/// <summary>
		/// The node composite data-bound to the list-box.
		/// </summary>
		public INNodeComposite NodeComposite;

		/// <summary>
		/// The NDomNodeListBoxItemBuilder that requested the construction of the item.
		/// </summary>
		public NDomNodeListBoxItemBuilder ListBoxItemBuilder;

		/// <summary>
		/// The NListBox whose item is about to be constructed.
		/// </summary>
		public NListBox ListBox;
	}

	#endregion
}
