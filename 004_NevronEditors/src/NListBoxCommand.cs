using System.ComponentModel;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	#region NListBoxCommandInfo

	/// <summary>
	/// What a list-box command works on: the list box of an NDomListViewEditorUC, the composite whose
	/// children it lists and the builder of its items.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public struct NListBoxCommandInfo
	{
		public NListBoxCommandInfo(NListBox listBox, INNodeComposite nodeComposite, NDomNodeListBoxItemBuilder listBoxItemBuilder)
		{
			ListBox = listBox;
			NodeComposite = nodeComposite;
			ListBoxItemBuilder = listBoxItemBuilder;
		}

		public NListBox ListBox;
		public INNodeComposite NodeComposite;
		public NDomNodeListBoxItemBuilder ListBoxItemBuilder;
	}

	#endregion

	#region NListBoxCommand

	/// <summary>
	/// A command of NDomListViewEditorUC: it changes the listed composite and its list box alike.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class NListBoxCommand : NStudioCommand
	{
		public NListBoxCommand(string tooltipText) : base(tooltipText)
		{
		}

		public abstract bool CanExecute(ref NListBoxCommandInfo info);
		public abstract void Execute(ref NListBoxCommandInfo info);
	}

	#endregion

	#region NListBoxCommandBuilder

	/// <summary>
	/// The commands of NDomListViewEditorUC and their icons.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NListBoxCommandBuilder : NStudioNodeBase
	{
		public NListBoxCommandBuilder()
		{
			AddCommand(new NDeleteListBoxCommand());
			AddCommand(new NMoveDownCommand());
		}
	}

	#endregion
}
