/*
 * Extends INDomNodeEditor with a read-only INDomNodeBrowser, pairing a node with a browser.
 */
using System.Windows.Forms;

namespace Nevron.Editors
{
	#region INDomEditor
	public interface INDomEditor : INDomNodeEditor
	{
		INDomNodeBrowser DomBrowser
		{
			get;
		}
	}
	#endregion
}
