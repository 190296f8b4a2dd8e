namespace Nevron.Editors
{
    /// <summary>
    /// The NEditorPage enumeration.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public enum NEditorPage
    {
        /// <summary>
        /// Names the editor page to show.
        /// </summary>
        Editor,
        Widths,
    }
}
