using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI
{
    /// <summary>
    /// The StripItem must be hosted in a class implementing this interface.
    /// </summary>
    public interface INToolItemContainer : INUIElementContainer
    {
        #region Public methods
        /// <summary>
        /// Finds the item in the specified state.
        /// </summary>
        /// <param name="state"></param>
        /// <returns></returns>
        INToolItem FindItem(ItemState state);
        /// <summary>
        /// Finds the item which bounds contain the specified point.
        /// </summary>
        /// <param name="pt"></param>
        /// <returns></returns>
        INToolItem ItemFromPoint( Point pt );
        /// <summary>
        /// Gets the padding for all items in the container.
        /// </summary>
        NPadding GetItemPadding(INToolItem item);
        /// <summary>
        /// Updates the items in the container after the change of one
        /// of its properties. Optionaly remeasures and invalidates it.
        /// </summary>
        /// <param name="measure"></param>
        /// <param name="invalidate"></param>
        void UpdateItems(bool measure, bool invalidate);
        #endregion

        #region Public properties
        /// <summary>
        /// Gets the collection of items that are hosted in the container.
        /// </summary>
        INToolItem[] Items
        {
            // This returns an array, so adding or removing entries in it does not change the
            // container.
            get;
        }
        /// <summary>
        /// Gets or sets the layout of the NToolItemContainer.
        /// </summary>
        ItemLayout ItemLayout
        {
            get;
            // This is one of the ItemLayout modes, such as stack, flow or max-width.
            set;
        }
        /// <summary>
        /// Gets or sets the default style for the item.
        /// </summary>
        ItemStyle DefaultItemStyle
        {
            get;
            // Items with ItemStyle.Default use this value.
            set;
        }
        /// <summary>
        /// Gets or sets the item size for all items. If the item larger than
        /// the container if is invalid.
        /// </summary>
        DropDownDirection DefaultDropDownDirection
        {
            get;
            set;
        }
        Size ItemSize
        {
            get;
            // An item size larger than the container is treated as invalid.
            set;
        }
        #endregion

        #region Events
        /// <summary>
        /// Raised when the container items may require update (because of state change, for example). 
        /// </summary>
        event EventHandler ItemUpdate;
        #endregion
    }
}
