using System.Windows.Forms;

namespace Nevron.UI
{
    /// <summary>
    /// Must be implemented by the UIItem children.
    /// </summary>
	public interface INUIItem : INUIElement
	{
        /// <summary>
        /// Sets the value indicating whether the item is invalidated.
        /// </summary>
        /// <param name="value"></param>
        void SetSizeDirty(bool value);

        #region Properties
        /// <summary>
        /// Gets or sets the style of the item.
        /// </summary>
        ItemStyle ItemStyle
        {
            // ItemStyle.Default defers to the container's DefaultItemStyle.
            get;
            set;
        }
        /// <summary>
        /// Return the current state of the item.
        /// </summary>
        ItemState ItemState
        {
            // ItemState values are exclusive, so an item is in exactly one state.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets the text for the element.
        /// </summary>
        string Text
        {
            get;
            // Mnemonic characters in this text are used when UseMnemonic is set.
            set;
        }
        #endregion
	}
}
