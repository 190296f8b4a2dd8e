using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// Implemented by UI elements that have bounds.
	/// </summary>
	public interface INBoundableElement : INUIElementBase
	{
		/// <summary>
		/// Sets the bounds of the element and validates it.
        /// The current AutoSize mask is ignored. Suspends the element, because the current size
        /// may differ from a subsequent change to the Size property.
		/// </summary>
		/// <param name="bounds"></param>
		void SetBounds(Rectangle bounds);
		
		/// <summary>
		/// Sets the bounds of the element and validates it.
        /// The current AutoSize mask is ignored. Suspends the element, because the current size
        /// may differ from a subsequent change to the Size property.
		/// </summary>
		void SetBounds(int left, int top, int width, int height);

        /// <summary>
        /// Sets the Bounds to Rectangle(Left, Top, Width, Height) and updates the measured width and
        /// the proposed bounds. Does not validate the bounds. Use in next pass when collapsing.
        /// </summary>
		void UpdateBounds();
		/// <summary>
		/// Gets or sets the bounding rectangle of the element.
		/// If the rectangle is not valid, the Size and Location of the element are not changed.
		/// 
		/// If the element is marked with designer serialization visibility content,
		/// the value is persisted when setting Bounds in the designer at design time.
		/// </summary>
		Rectangle Bounds
		{
            // The setter leaves Size and Location unchanged when the rectangle is not valid, so
            // reading back can give a different value from the one assigned.
            get;
			set;
		}
		/// <summary>
		/// Gets the bounding rectangle that the element was layed out with.
		/// </summary>
		Rectangle ProposedBounds
		{
			// This is the rectangle handed in by layout. It can differ from Bounds once AutoSize
			// or min/max limits apply.
			get;
		}
		/// <summary>
		/// Gets or sets the location of the element.
		/// If the point is invalid (negative coordinate(s))
		/// the current location of the element does not change.
		/// </summary>
		Point Location
		{
			// Negative coordinates are rejected and the old location is kept. For example, setting
			// (-1, 5) leaves Location as it was.
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the size of the element.
		/// </summary>
		Size Size
		{
			get;
			set;
		}
        /// <summary>
        /// Gets or sets the minimum size of the element.
        /// If the element is marked with designer serialization visibility content,
        /// the value is persisted when setting Size in the designer at design time.
        /// </summary>
        Size MinimumSize
        {
            // This is a lower limit on Size. It is persisted from the designer only when the
            // element is marked for content serialization.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets the maximum size of the element.
        /// If the element is marked with designer serialization visibility content,
        /// the value is persisted when setting Size in the designer at design time.
        /// </summary>
        Size MaximumSize
        {
            // This is an upper limit on Size. It is persisted the same way as MinimumSize.
            get;
            set;
        }
        /// <summary>
        /// Gets the most recently calculated preffered size for <see cref="Size"/>.
        /// </summary>
        Size PrefferedSize
        {
            // This is cached from the last measure and is not refreshed by GetPrefferedSize. Read
            // it after a layout pass, not before.
            get;
        }
        /// <summary>
        /// Gets the preffered size of the element for the specified region. The
        /// size is calculated each time the method is called and <see cref="PrefferedSize"/>
        /// is not affected.
        /// If available is zero size in any dimension this method returns the lower limits for
        /// the object.
        /// </summary>
        /// <param name="available">The available size.</param>
        /// <returns></returns>
        Size GetPrefferedSize(Size available);

        /// <summary>
        /// Gets or sets the AutoSize mask. The methods <see cref="PerformAutoSize"/> and SetBounds
        /// do use it.
        /// </summary>
        AutoSizeMask AutoSizeMask
        {
            // Right and Bottom are only adjusted where the matching flag is set. SetBounds ignores
            // this mask even though the summary lists it as a user.
            get;
            set;
        }
        /// <summary>
        /// Executes AutoSize algorithm. The algorithm sets the <see cref="Bounds"/> Right and/or
        /// Bottom to measured values if the correponding <see cref="AutoSizeMask"/> flags are set.
        /// </summary>
        void PerformAutoSize();
		/// <summary>
		/// Gets or sets the left coordinate of the element relative to it's container.
		/// </summary>
		int Left
		{
            // This is relative to the container, not to the host or the screen.
            get;
			set;
		}
		/// <summary>
		/// Gets or sets the top coordinate of the element relative to it's container.
		/// </summary>
		int Top
		{
            get;
			set;
		}
		/// <summary>
		/// Gets the right coordinate of the element relative to it's container.
		/// </summary>
		int Right
		{
			// This is read-only and derived, so move the element through Left or Width.
			get;
		}
		/// <summary>
        /// Gets the bottom coordinate of the element relative to it's container. The
        /// getter returns Top plus Height.
		/// </summary>
		int Bottom
		{
			// This is Top + Height. For example, Top 10 and Height 20 give Bottom 30.
			get;
		}
		/// <summary>
		/// Gets or sets the width of the element.
		/// </summary>
		int Width
		{
			get;
			set;
		}
		/// <summary>
		/// Gets or sets the height of the element.
		/// </summary>
		int Height
		{
			get;
			set;
		}
	}
}
