using System.Windows.Forms;

namespace Nevron.UI
{
    /// <summary>
    /// Tool item, must conform to this interface.
    /// </summary>
    public interface INToolItem : INUIItem
    {
        /// <summary>
        /// Sets the ToolItem to an overflown state.
        /// </summary>
        /// <param name="overflown"></param>
        void SetOverflown(bool overflown);
        /// <summary>
        /// Updates the item from the command that it is linked to.
        /// </summary>
        void UpdateFromCommand();
        /// <summary>
        /// Handles the OnCommandAssigned event.
        /// </summary>
        /// <param name="comm"></param>
        void OnCommandAssigned(INCommand comm);

        #region Properties
        /// <summary>
        /// Gets the value indicating whether the item is in overflow state.
        /// </summary>
        bool IsOverflown
        {
            // This is set through SetOverflown. An overflown item is shown in the overflow drop
            // down.
            get;
        }
        /// <summary>
        /// Returns the strip that owns this instance.
        /// </summary>
        INToolStrip Strip
        {
            // This is the owning strip, which may be null while the item is not hosted.
            get;
        }
        /// <summary>
        /// Gets the command that is associated with this element.
        /// </summary>
        INCommand Command
        {
            // This is read-only here. OnCommandAssigned and UpdateFromCommand keep the item in
            // step with it.
            get;
        }
        #endregion
    }
}
