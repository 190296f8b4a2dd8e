using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI
{
    //======================================================================
    public interface INMouseInputElement : INKeyboardInputElement
    {
        #region Methods
        /// <summary>
        /// Called when the mouse enters the element.
        /// </summary>
        /// <param name="e"></param>
        void OnMouseEnter(EventArgs e);
        /// <summary>
        /// Called when the mouse leaves the element.
        /// </summary>
        /// <param name="e"></param>
        void OnMouseLeave(EventArgs e);
        /// <summary>
        /// Called on a mouse down event.
        /// </summary>
        /// <param name="e"></param>
        void OnMouseDown(NMouseEventArgs e);
        /// <summary>
        /// Called on the mouse is moved.
        /// </summary>
        /// <param name="e"></param>
        void OnMouseMove(NMouseEventArgs e);
        /// <summary>
        /// Called on a mouse up event.
        /// </summary>
        /// <param name="e"></param>
        void OnMouseUp(NMouseEventArgs e);
        /// <summary>
        /// Called when a mouse wheel event occurs.
        /// </summary>
        /// <param name="e"></param>
        void OnMouseWheel(NMouseEventArgs e);
        /// <summary>
        /// Called when a context menu is about to be displayed as a result of a right mouse up,
        /// or when the context menu keyboard key is pressed. 
        /// </summary>
        /// <param name="e"></param>
        void OnContextMenuRequest(NContextMenuEventArgs e);
        /// <summary>
        /// Gets the mouse location in client coordinates.
        /// </summary>
        Point ClientMouse { get; }
        /// <summary>
        /// Gets or sets on which button the element must react to mouse events.
        /// </summary>
        MouseButtons ActionButton { get;  set;  }
        /// <summary>
        /// Gets or sets the cursor for the element.
        /// </summary>
        Cursor Cursor { get; set; }
        /// <summary>
        /// Queries for the cursor of the element when the mouse is over the element.
		/// Calls GetContainerCursor in its input collection.
        /// </summary>
        /// <param name="pt"></param>
        /// <returns></returns>
        Cursor QueryCursor(Point pt);
        /// <summary>
        /// Sets capture to this element.
        /// </summary>
        void SetCapture();
        /// <summary>
        /// Releases the current captured input element.
        /// </summary>
        void ReleaseCapture();
        #endregion		

        #region Properties
        /// <summary>
        /// Gets a value indicating whether the element 
        /// or one of its containers has mouse capture.
        /// </summary>
        bool IsMouseCaptured { get; }
        /// <summary>
        /// Gets whether the mouse cursor is over the element or not.
        /// </summary>
        bool IsMouseOver { get; }
        /// <summary>
        /// Gets or sets whether the element may capture the mouse.
        /// </summary>
        bool AllowCapture
        {
            // When this is false, SetCapture is not expected to take capture for this element.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets whether the element takes the focus on mouse down.
        /// </summary>
        bool FocusOnMouseDown
        {
            get;
            // When this is true, a mouse down also moves focus to the element, subject to
            // CanFocus.
            set;
        }
        /// <summary>
        /// Gets or sets a value indicating whether the element may receive
        /// mouse input.
        /// </summary>
        bool MouseInputEnabled
		{
			// When this is false the element ignores mouse input. Keyboard input is controlled
			// separately.
			get;
			set;
		}
		#endregion
	}
	//======================================================================
}
