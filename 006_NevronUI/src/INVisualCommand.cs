namespace Nevron.UI
{
    /// <summary>
    /// Extends the INCommand by allowing to be represented visually.
    /// </summary>
    public interface INVisualCommand : INCommand
    {
        /// <summary>
        /// Gets the items associated with the command.
        /// </summary>
        INToolItem[] Items
        {
            // These are the tool items created through CreateItem and linked to this command.
            get;
        }
        /// <summary>
        /// Creates a new item that is linked to the command.
        /// </summary>
        /// <returns></returns>
        INToolItem CreateItem();
    }
}
