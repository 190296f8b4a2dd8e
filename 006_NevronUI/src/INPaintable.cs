using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI
{
    //======================================================================
    /// <summary>
    /// Complements the UI element by allowing it to be painted on an arbitrary surface.
    /// </summary>
    /// <seealso cref="INVisualElement"/>
    public interface INPaintable
    {
        #region Methods
        /// <summary>
        /// Paints the control via a NPaintContext.
        /// </summary>
        void Paint(NPaintContext context);
        /// <summary>
        /// Invalidates the element - no input to INUIElement.Host.OnInvalidateRequested.
        /// </summary>
        void Invalidate();
		/// <summary>
		/// Invalidates the element - no input to INUIElement.Host.OnInvalidateRequested.
		/// </summary>
		void Invalidate(Rectangle bounds);
		/// <summary>
		/// Invalidates the element - no input to INUIElement.Host.OnInvalidateRequested.
		/// </summary>
		void Refresh();
        /// <summary>
        /// Gets the style that will be used for rendering.
        /// </summary>
        NUIStyle GetRenderStyle();
        /// <summary>
        /// Gets a paint rectangle derived from the element bounds. This method does not
        /// check or modify the cached style as does <see cref="GetShapePaintRect"/>.
        /// </summary>
        /// <returns></returns>
        Rectangle GetPaintRect();
        /// <summary>
        /// Gets a paint rectangle derived from <see cref="GetPaintRect"/>. If the element to be rendered
        /// is framed <see cref="INUIShape"/> the paint rectangle reserves the needed space at the edges.
        /// This method does also sets the cached style appropriately.
        /// </summary>
        /// <returns></returns>
        Rectangle GetShapePaintRect();
        #endregion		
		
		#region Properties
        /// <summary>
        /// Gets or sets a renderer that overrides the Theme.
        /// </summary>
        INUIRenderer Renderer { set; get; }
		/// <summary>
		/// Gets a bitmap with the same size as the element, which contains
		/// the element rendered background.
		/// </summary>
		/// <returns></returns>
		Bitmap GetBitmap();
		/// <summary>
		/// Gets a value indicating whether the element is being painted.
		/// </summary>
		bool Painting
		{
			// This is true during Paint. It can be used to avoid invalidating from inside a paint
			// pass.
			get;
		}
		#endregion
	}
	//======================================================================
}
