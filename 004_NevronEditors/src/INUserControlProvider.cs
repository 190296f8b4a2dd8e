/*
 * The contract for an object that hands out an NObjectUserControl on request; it is hidden from
 * IntelliSense browsing.
 */
using System.Windows.Forms;

namespace Nevron.Editors
{
    /// <summary>
    /// The INUserControlProvider interface.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public interface INUserControlProvider
    {
        NObjectUserControl GetUserControl();
    }
}
