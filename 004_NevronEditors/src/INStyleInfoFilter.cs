namespace Nevron.Editors
{
    /// <summary>
    /// Performs a filter test on the specified <see cref="NStyleInfo"/> object.
    /// </summary>
    public interface INStyleInfoFilter
    {
        /// <summary>
        /// Returns whether the given style info passes this filter.
        /// </summary>
        bool FilterStyleInfo(NStyleInfo styleInfo);
    }
}
