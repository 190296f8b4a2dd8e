using System.Drawing;

namespace Nevron.UI
{
    /// <summary>
    /// Complements the UI element by allowing hit testing to be performed.
    /// </summary>
    public interface INHitTestableElement : INBoundableElement
    {
        #region Methods
        /// <summary>
        /// Returns whether the hit test element has visible pixels on the
        /// specified point.
        /// </summary>
        bool HitTest(Point pt, NHitTestContext context);
        /// <summary>
        /// Returns whether the specific hit test element has visible pixels on the
        /// specified bounds.
        /// </summary>
        bool HitTest(Rectangle bounds, NHitTestContext context);
        #endregion
    }
}
