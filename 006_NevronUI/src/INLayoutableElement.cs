using System.Drawing;

namespace Nevron.UI
{
    /// <summary>
    /// Extends the bounds element by allowing to control its bounds in the layout in a fine grain
    /// manner.
    /// </summary>
    public interface INLayoutableElement : INBoundableElement
    {
        /// <summary>
        /// Sets the location of the element,
        /// </summary>
        /// <param name="location"></param>
        void SetLocation(Point location);
        /// <summary>
        /// Sets the location of the element,
        /// </summary>
        void SetLocation(int x, int y);
        /// <summary>
        /// Sets the size of the element,
        /// </summary>
        /// <param name="size"></param>
        void SetSize(Size size);
        /// <summary>
        /// Sets the size of the element,
        /// </summary>
        void SetSize(int width, int height);
        /// <summary>
        /// Gets the margins of the element,
        /// </summary>
        NPadding Margins
        {
            // These are read-only here. The layout container uses them around the bounds.
            get;
        }
        /// <summary>
        /// Gets the current LayoutContainer that is performing layout on the element,
        /// </summary>
        INLayoutContainer LayoutContainer
        {
            // This is the container currently laying the element out. Only the container sets it.
            get;
        }
        /// <summary>
        /// Invalidates the current layout. If inside an initialization block, the request
        /// is ignored
        /// </summary>
        void RequestLayout();
    }
}
