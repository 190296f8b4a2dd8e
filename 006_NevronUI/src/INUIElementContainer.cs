using Nevron.UI;
using System.Drawing;

namespace Nevron.UI
{
    //======================================================================
    public interface INUIElementContainer : INUIElement, INLayoutContainer, INUINodeComposite
    {
        #region Methods
        /// <summary>
        /// Returns the child at the point. Only gets direct children (not child of child).
        /// Uses the hit test.
        /// </summary>
        /// <param name="pt"></param>
        /// <returns></returns>
        INUIElement ChildFromPoint(Point pt);
        /// <summary>
        /// Returns the child at the point. Only gets direct children (not child of child).
        /// Uses the hit test.
        /// </summary>
        /// <param name="pt"></param>
        /// <param name="nonContainerOnly">If true
        /// only child elements that are not containers will be hit tested.</param>
        /// <returns></returns>
        INUIElement ChildFromPoint(Point pt, bool nonContainerOnly);
        #endregion

        #region Events
        /// <summary>
        /// Occurs after an element is inserted.
        /// </summary>
        event NNodeEventHandler ChildInserted;
        #endregion
    }
    //======================================================================
}
