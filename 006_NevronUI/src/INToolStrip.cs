/*
 * Tool strip contract: an item container that is told before an item drops down, and that reports
 * overflown items and holds an image list.
 */
using Nevron.UI;
using System.Windows.Forms;

namespace Nevron.UI
{
	public interface INToolStrip : INToolItemContainer
	{
		void OnBeforeItemDropDown(INDropDownItem sender);

		#region Properties
		DropDownDirection DefaultDropDownDirection
		{
			get;
			set;
		}
		bool HasOverflownItems
		{
			get;
		}
		ImageList ImageList
		{
			get;
			set;
		}
		#endregion
	}
}
