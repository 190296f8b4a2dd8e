namespace Nevron.UI
{
	/// <summary>
	/// ToolItems, that may host a drop down are required to implement this interface.
	/// </summary>
	public interface INDropDownItem : INToolItem, INTimerCallBack
	{
		#region Methods
        /// <summary>
        /// Forces the drop down to drop down.
        /// </summary>
		void ShowDropDown();
        /// <summary>
        /// Forces the drop down to drop up.
        /// </summary>
        void HideDropDown();
		#endregion		

		#region Properties
        /// <summary>
        /// Gets or sets the drop down strip for the item.
        /// If the strip is provided the element will be hosted in a
        /// NMenuWindow window and will be displayed on DropDown.
        /// </summary>
        INDropDownToolStrip DropDown
        {
            // Assigning a strip makes the item host it in an NMenuWindow on drop down. A null
            // strip means there is nothing to show.
            get;
            set;
        }
        #endregion
	}
}
