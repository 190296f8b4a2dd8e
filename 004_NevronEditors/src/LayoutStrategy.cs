using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// Represents the layout strategy of NListBox.
	/// </summary>
	internal enum LayoutStrategy
    {
        /// <summary>
        /// Orders how list box items are arranged.
        /// </summary>
        lsHorizontalOverflow,
        lsHorizontalMaxCol,
        lsVertical
    }
}
