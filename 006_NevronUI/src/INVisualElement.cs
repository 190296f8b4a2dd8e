using System;

namespace Nevron.UI
{
    //======================================================================
    public interface INVisualElement : INThemable, INPaintable, INBoundableElement, INHitTestableElement
    {
        #region Properties
        /// <summary>
        /// Gets or sets a value indicating whether the element should be displayed.
        /// </summary>
        bool Visible
        {
            // When this is false the element is not drawn. IsAnimating also depends on visibility.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a value indicating whether the whole client area of the element
        /// should be invalidated when it is resized.
        /// </summary>
        bool InvalidateOnResize
		{
			get; 
			// When this is true, any size change repaints the whole client area rather than only
			// the exposed part.
			set;
		}
		/// <summary>
		/// Gets or sets a value indicating whether the whole client area of the element
		/// should be invalidated when its location changes.
		/// </summary>
		bool InvalidateOnLocationChanged
		{
			get; 
			// When this is true, a move repaints the whole client area.
			set;
		}
        #endregion

        #region Events
        /// <summary>
        /// Event signaled when the element is invalidated.
        /// </summary>
        event EventHandler Invalidated;
        #endregion
    }
    //======================================================================
}
