using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Builds the list box item of a node: its name, the icon of its type and the node as tag.
	/// </summary>
	public class NDomNodeListBoxItemBuilder : NStudioBase
	{
		public virtual NListBoxItem BuildListBoxItem(INNode node)
		{
			NListBoxItem item = new NListBoxItem();
			item.Text = NDomHelpers.GetDefaultNodeName(node);
			item.ImageIndex = GetImageIndexForType(node.GetType());
			item.Tag = node;
			return item;
		}
	}
}
