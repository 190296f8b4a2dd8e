using System.Collections;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The other names the dock, the toolbars, the row layout and the drag tracker use for a
	/// row's own members.
	/// </summary>
	public partial class DockingToolbarRow
	{
		internal ref ArrayList l1ll1l11II { get { return ref Toolbars; } }
		internal ref Rectangle l11lllIl1l { get { return ref Bounds; } }
		internal ref Rectangle m_Bounds { get { return ref Bounds; } }
		internal ref Rectangle m_rcActualBounds { get { return ref Bounds; } }
		internal ref ArrayList m_Toolbars { get { return ref Toolbars; } }
		internal Point m_Location { get { return Bounds.Location; } }
		internal Size m_Size { get { return Bounds.Size; } }
		internal ref bool l11l11lllI { get { return ref IsDisposed; } }
		internal ref int l1Il1llll { get { return ref RowIndex; } }
		internal ref NToolbarDock l1l11111 { get { return ref ParentDock; } }
		internal ref NToolbarDock ToolbarDock { get { return ref ParentDock; } }
		internal ref NToolbarDock m_Dock { get { return ref ParentDock; } }
		internal int lIl111ll1 { get { return VisibleCount; } }

		/// <summary>
		/// The menu bar's row: it is not split, its toolbars keep their places and it changes
		/// places with other rows as a whole.
		/// </summary>
		internal ref bool lIIlII11I { get { return ref ContainsMenu; } }
		internal ref bool IsFixed { get { return ref ContainsMenu; } }
		internal ref bool m_Locked { get { return ref ContainsMenu; } }

		internal NDockingToolbar l1l11l1I1l(NDockingToolbar tb)
		{
			return GetPreviousVisible(tb);
		}
		internal NDockingToolbar GetPrevious(NDockingToolbar tb)
		{
			return GetPreviousVisible(tb);
		}
		internal int lIlIIIII(NDockingToolbar tb)
		{
			return GetWidthBefore(tb);
		}
		internal int l1IIIl1l1(NDockingToolbar tb)
		{
			return GetHeightBefore(tb);
		}
		internal void ChangeRow(NDockingToolbar tb, bool alternate)
		{
			MoveToolbar(tb, alternate);
		}
		internal void MoveToolbar(NToolbar tb, int index)
		{
			MoveToolbarToIndex(tb, index);
		}
		internal void ClampHorizontal(NDockingToolbar tb, ref Point pt)
		{
			ClampX(tb, ref pt);
		}
		internal void ClampVertical(NDockingToolbar tb, ref Point pt)
		{
			ClampY(tb, ref pt);
		}
		internal void Swap(NToolbar first, NToolbar second)
		{
			SwapToolbars(first, second);
		}
	}
}
