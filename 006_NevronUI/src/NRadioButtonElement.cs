/*
 * A radio button element that declares no members of its own, so its state, layout and painting
 * all come from NCheckButtonBaseElement.
 */
using System.Windows.Forms;
using System.Xml.Serialization;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;
using Nevron.UI.Themes;

namespace Nevron.UI
{
	#region NRadioButtonElement
    public class NRadioButtonElement : NCheckButtonBaseElement
    {
        // Constructors
        public NRadioButtonElement()
        {
        }
    }
	#endregion
}
