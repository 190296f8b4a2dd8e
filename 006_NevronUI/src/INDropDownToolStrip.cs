using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// Tool strips that are displayed as the drop down of a drop down item implement this interface.
	/// </summary>
	public interface INDropDownToolStrip : INToolStrip
	{
		#region Methods
		/// <summary>
		/// Displays the drop down strip at the specified location.
		/// </summary>
		/// <param name="location"></param>
		void Display(Point location);
		#endregion

		#region Properties
		/// <summary>
		/// Gets the drop down item that owns the strip.
		/// </summary>
		INDropDownItem Owner
		{
			// This is read-only. The link is set from the item side through
			// INDropDownItem.DropDown.
			get;
		}
		/// <summary>
		/// Gets the top most drop down item in the chain of owners.
		/// </summary>
		INDropDownItem TopMostOwner
		{
			// With nested drop downs this walks owners to the outermost item. For a single level
			// it equals Owner.
			get;
		}
		#endregion
	}
}
