/*
 * Names the commands a collection editor can issue: add, delete, add header or footer, move up or
 * down, and ActiveChart.
 */
namespace Nevron.Editors
{
    /// <summary>
    /// The NCollectionEditorCommand enumeration.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public enum NCollectionEditorCommand
    {
        Add,
        Delete,
        AddHeader,
        AddFooter,
        MoveUp,
        MoveDown,
        ActiveChart
    }
}
