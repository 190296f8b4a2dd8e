using System.Drawing;

namespace Nevron.UI
{
    /// <summary>
    /// Extends the UI layout item by allowing it to act as a container of other UI layout items.
    /// </summary>
    public interface INLayoutContainer : INLayoutableElement
    {
        /// <summary>
        /// If layout is not suspended performs layout.
        /// </summary>
        void PerformLayout();
        /// <summary>
        /// Resumes the layout. Calls PerformLayout
        /// </summary>
        void ResumeLayout();
        /// <summary>
        /// Resumes the layout.
        /// </summary>
        /// <param name="performLayout"></param>
        void ResumeLayout(bool performLayout);
        /// <summary>
        /// Suspends the layout.
        /// </summary>
        void SuspendLayout();
        /// <summary>
        /// Gets whether the layout is suspended.
        /// </summary>
        bool IsLayoutSuspended
        {
            // While this is true, PerformLayout does nothing. ResumeLayout() then triggers a
            // layout.
            get;
        }
        /// <summary>
        /// Gets or sets a boolean value indicating that the container will automaticaly layout
        /// its targets.
        /// </summary>
        bool AutoLayout
        {
            // When this is false the container does not lay out its targets automatically.
            get;
            set;
        }
        /// <summary>
        /// Gets the targets on which the ResizeManager is performing layout. If the ResizeManager does not
        /// have a Parent returns new NLayoutableElement[0]
        /// </summary>
        INLayoutableElement[] Targets
        {
            // This never returns null. Without a parent it returns an empty array.
            get;
        }
        /// <summary>
        /// Gets the rectangle that the managers are anchoring.
        /// </summary>
        Rectangle LayoutRectangle
        {
            // This is the area the targets are arranged in, as opposed to the full Bounds.
            get;
        }
        /// <summary>
        /// Gets or sets the layout engine that will be used for the layout.
        /// </summary>
        INLayoutEngine LayoutEngine
        {
            // PerformLayout delegates the arrangement of Targets to this engine.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets the paddings that will be used for the layout.
        /// </summary>
        NPadding Padding
        {
            // This padding is applied inside the container when laying out targets.
            get;
            set;
        }
        /// <summary>
        /// Targets call this through RequestLayout. Requests made inside an initialization block
        /// are dropped before they reach here.
        /// </summary>
        void OnLayoutRequested(INLayoutableElement target);
    }
    /// <summary>
    /// Defines the engine that INLayoutContainer uses when performing layout.
    /// </summary>
    public interface INLayoutEngine
    {
        /// <summary>
        /// Performs layout on the targets of the INLayoutContainer
        /// in PerformLayout().
        /// </summary>
        void Layout(INLayoutContainer container);
        /// <summary>
        /// Returns whether the layout operation is performed.
        /// </summary>
        bool IsLayoutOperationRunning
        {
            // This lets callers detect re-entry while Layout is running.
            get;
        }
    }
}
