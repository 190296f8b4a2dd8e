using System;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The header of an NExpander: an item with the header text and image; a click on it
	/// toggles the state of the expander that owns it.
	/// </summary>
	internal class NExpanderHeaderItem : NUIItem
	{
		internal NExpander ExpanderWrapper;

		protected override void OnClick(EventArgs e)
		{
			base.OnClick(e);
			if (ExpanderWrapper == null)
				return;
			ExpanderWrapper.State = ExpanderWrapper.State == ExpanderState.Expanded ? ExpanderState.Collapsed : ExpanderState.Expanded;
		}
	}
}
