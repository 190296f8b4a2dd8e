/*
 * Exposes a read-only INDomNodeEditor, the component holding an editable INNode.
 */
using System.Windows.Forms;
using Nevron.Dom;

namespace Nevron.Editors
{
	#region INDomEditableNode
	public interface INDomEditableNode
	{
		INDomNodeEditor DomNodeEditor
		{
			get;
		}
	}
	#endregion
}
