/*
 * Describes a node browser that tracks a selected node apart from its current node. It also
 * carries separate filters for displayed and selectable objects, and raises events when the
 * selection changes or is double-clicked.
 */
using System;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Editors
{
	#region INDomNodeBrowser
	/// <summary>
	/// The <see cref="INDomNodeBrowser"/> interface.
	/// </summary>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public interface INDomNodeBrowser : INDomNodeEditor
	{
		/// <summary>
		/// Gets/Sets the current <see cref="INNode"/>
		/// </summary>
		new INNode Node
		{
			get;
			set;
		}

		INNode SelectedNode
		{
			get;
			set;
		}

		INFilter DisplayedObjectFilter
		{
			get;
			set;
		}

		INFilter SelectedObjectFilter
		{
			get;
			set;
		}

		event EventHandler SelectedObjectChanged;
		event EventHandler SelectedObjectDoubleClicked;
	}

	#endregion
}
