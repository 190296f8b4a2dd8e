using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Utility;

namespace Nevron.UI
{
    //======================================================================
    public interface INUIElementHost : INUINode, INReferenceProvider
    {
        #region Methods
        /// <summary>
        /// Invalidates the specified region of the element host by adding it to the update
        /// region of the host control.
        /// </summary>
        void OnInvalidateRequested( Rectangle bounds );
        /// <summary>
        /// Invalidates the entire client area of the element hst.
        /// </summary>
        void Refresh();
        /// <summary>
        /// If the update region of the element host is not empty, the Update method sends 
        /// a paint message directly to the message queue, bypassing any other waiting messages.
        /// </summary>
        void Update();
        /// <summary>
        /// Sets the focus to the host. Sets the focus on the focused element child if any.
        /// </summary>
        /// <returns>If any child gots the focus returns true.</returns>
        bool Focus();

        /// <summary>
        /// Elements ask the host to route focus to them here, instead of setting focus directly.
        /// </summary>
        void OnFocusRequested(INKeyboardInputElement element);
        #endregion
        
        #region Properties
        /// <summary>
        /// Gets the direction in which to display text to an
        /// element that is hosted by the UI element host.
        /// </summary>
        RightToLeft RightToLeft
        {
            // Hosted elements read text direction from this, so they have no setting of their own.
            get;
        }
        /// <summary>
        /// Gets the font that is used to display text on an
        /// element that is hosted by the UI element host.
        /// </summary>
        Font Font
        {
            // This is the default font for hosted text.
            get;
        }
        /// <summary>
        /// Gets or sets the UI element that is hosted by the element host.
        /// </summary>
        INUIElement Element
        {
            // The host holds a single root element. ElementBounds is empty while this is null.
            get; 
            // Check CanHostElement before assigning.
            set;
        }
        /// <summary>
        /// Returns a flag indicating whether the host
        /// can host the element.
        /// </summary>
        /// <param name="element"></param>
        /// <returns></returns>
        bool CanHostElement( INUIElement element );
        /// <summary>
        /// Gets a value indicating whether the UI elements hosted by the element host should 
        /// display focus rectangles.
        /// </summary>
        Boolean DisplayFocusCues
        {
            // This is consulted when an element's FocusCues is Inherit.
            get;
        }
        /// <summary>
        /// Gets or sets the capture state of the element host to the element being hosted, 
        /// and forces the element being hosted to be drawn as captured.
        /// </summary>
        Boolean Capture
        {
            // Setting this to true routes mouse input to the hosted element and draws it as
            // captured.
            get; set;
        }

        /// <summary>
        /// Gets the client rectangle of the host.
        /// </summary>
        Rectangle ClientRectangle
        {
            // All PointToClient and RectangleToClient results are in this coordinate space.
            get;
        }

        /// <summary>
        /// Translates the specified point from screen coordinates into host client coordinates.
        /// </summary>
        Point PointToClient(Point screen);
        /// <summary>
        /// Translates the specified point from host client coordinates into screen coordinates.
        /// </summary>
        Point PointToScreen(Point client);

        /// <summary>
        /// Translates the specified rectangle from host client coordinates into screen coordinates.
        /// </summary>
        Rectangle RectangleToScreen(Rectangle client);
        /// <summary>
        /// Translates the specified rectangle from screen coordinates into host client coordinates.
        /// </summary>
        Rectangle RectangleToClient(Rectangle screen);

        /// <summary>
        /// Gets whether the element host contains the input focus.
        /// </summary>
        bool ContainsFocus
        {
            // This includes focus held by child windows of the host.
            get;
        }
        /// <summary>
        /// Gets whether the element host has focus or any of its childs.
        /// </summary>
        bool Focused
        {
            // The summary counts children here as well as the host itself.
            get;
        }

        /// <summary>
        /// Creates a Graphics for the element host.
        /// </summary>
        /// <returns></returns>
        Graphics CreateGraphics();

        /// <summary>
        /// Gets whether the element host can receive focus.
        /// </summary>
        bool CanFocus
        {
            // Focus() on the host depends on this.
            get;
        }
        /// <summary>
        /// Gets or sets whether the host and the element is enabled.
        /// </summary>
        bool Enabled
        {
            get;
            // Setting this affects both the host and the hosted element.
            set;
        }
        /// <summary>
        /// Gets the back color of the element host.
        /// </summary>
        Color BackColor
        {
            // This is the fallback background colour for hosted elements.
            get;
        }
        /// <summary>
        /// Gets the fore color of the element host.
        /// </summary>
        Color ForeColor
        {
            // This is the fallback text colour for hosted elements.
            get;
        }
        /// <summary>
        /// Gets the bounds of the hosted element relative to the element host.
        /// Returns Rectangle.Empty if Element is null.
        /// </summary>
        Rectangle ElementBounds
        {
            // This returns Rectangle.Empty when Element is null.
            get;
        }
        /// <summary>
        /// Perfoms layout on the UI element hosted by the element host.
        /// Calls Element.PerformLayout().
        /// </summary>
        void PerformLayout();
        /// <summary>
        /// Called by the container element in OnLayoutRequest()
        /// </summary>
        void OnLayoutRequested();
        /// <summary>
        /// Gets or sets the element host cursor.
        /// </summary>
        System.Windows.Forms.Cursor Cursor
        {
            // This is the cursor shown over the host. Elements change it through QueryCursor.
            get;
            set;
        }
        /// <summary>
        /// Gets the mouse location in client coordinates.
        /// </summary>
        Point ClientMouse { get; }
        #endregion
    }
    //======================================================================
}
