/*
 * Names rectangle sides as separate bits, so any set of sides combines by bitwise OR.
 */
namespace Nevron.UI
{
    #region Edges
    public enum Edges
    {
        None = 0,
        Top = 0x01,
        Left = 0x02,
        Bottom = 0x04,
        Right = 0x08,
        /// <summary>
        /// Top | Bottom gives 5.
        /// </summary>
        Horizontal = Top | Bottom,
        Vertical = Left | Right,
        All = Top | Left | Right | Bottom
    }
    #endregion
}
