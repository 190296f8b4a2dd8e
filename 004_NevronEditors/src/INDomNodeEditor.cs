/*
 * The minimal contract for an editor bound to one INNode, readable and replaceable.
 */
using System.Windows.Forms;
using Nevron.Dom;

namespace Nevron.Editors
{
	#region INDomNodeEditor
	public interface INDomNodeEditor
	{
		INNode Node
		{
			get;
			set;
		}
	}
	#endregion
}
