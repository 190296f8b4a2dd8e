using System.Windows.Forms;

namespace Nevron.UI
{
    //======================================================================
    public interface INUIElement : INInputElement
    {
        #region Properties
        /// <summary>
        /// Gets the element's host.
        /// </summary>
        INUIElementHost Host
        {
            // This is the control hosting the element tree. It may be null while the element is
            // detached.
            get;
        }
        /// <summary>
        /// Gets or sets whether the keyboard user interface (UI) cues are
        /// always displayed or underlined and bordered.
        /// </summary>
        FocusCues FocusCues
        {
            // Inherit defers to the host, where DisplayFocusCues decides.
            get;
            set;
        }
        #endregion

    }
    //======================================================================
}
