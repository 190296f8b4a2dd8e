namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the command list renderers use for a list item's own fields.
	/// </summary>
	public partial class NListBoxItem
	{
		internal System.Drawing.Rectangle Bounds { get { return m_Bounds; } }
		internal bool Hovered { get { return m_bHot; } }
		internal bool Selected { get { return m_bSelected; } }
		internal ref object m_Object { get { return ref m_Tag; } }
	}
}
