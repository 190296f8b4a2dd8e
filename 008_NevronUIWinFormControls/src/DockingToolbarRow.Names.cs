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
		internal ref Rectangle m_Bounds { get { return ref Bounds; } }
		internal ref Rectangle m_rcActualBounds { get { return ref Bounds; } }
		internal ref ArrayList m_Toolbars { get { return ref Toolbars; } }
		internal Point m_Location { get { return Bounds.Location; } }
		internal Size m_Size { get { return Bounds.Size; } }
		internal ref bool m_bDisposing { get { return ref IsDisposed; } }
		internal ref NToolbarDock ToolbarDock { get { return ref ParentDock; } }
		internal ref NToolbarDock m_Dock { get { return ref ParentDock; } }

		/// <summary>
		/// The menu bar's row: it is not split, its toolbars keep their places and it changes
		/// places with other rows as a whole.
		/// </summary>
		internal ref bool IsFixed { get { return ref ContainsMenu; } }
		internal ref bool m_Locked { get { return ref ContainsMenu; } }

		internal NDockingToolbar GetPrevious(NDockingToolbar tb)
		{
			return GetPreviousVisible(tb);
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
