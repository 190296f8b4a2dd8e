namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// What a tab strip's arrow button does: scroll the tabs back or forward, close the page or
	/// drop down the list of tabs.
	/// </summary>
	public enum TabArrowbuttonType
	{
		LeftScroll,
		RightScroll,
		Close,
		DropDown
	}
}
