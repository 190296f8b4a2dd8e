using System;

using Nevron.Dom;

namespace Nevron.UI
{
	/// <summary>
	/// Class implementing an NSplitButton command
	/// </summary>
	public class NSplitButtonCommand : NDropDownCommand
	{
		///////////////////////////////////////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NSplitButtonCommand()
		{
		}

		#endregion

		#region Protected virtual methods

		/// <summary>
		/// Protected virtual method. Called when the button part of an item is clicked
		/// </summary>
		protected internal virtual void OnButtonItemClicked(NToolItem sender, EventArgs e)
		{
		}

		/// <summary>
		/// Response to a request to create an item
		/// </summary>
		protected override INToolItem CreateItemCore()
		{
			// Items created for this command are split buttons.
			return new NSplitButtonItem();
		}

		#endregion
	}
}
