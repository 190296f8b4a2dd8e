/*
 * Lists the image kinds a button can show: none, an arrow, or dots.
 */
namespace Nevron.Editors
{
    /// <summary>
    /// The ButtonImageType enumeration.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public enum ButtonImageType
    {
        None,
        Arrow,
        Dots
    }
}
