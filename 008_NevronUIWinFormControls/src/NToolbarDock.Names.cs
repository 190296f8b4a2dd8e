using System.Collections;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The readable names the toolbars, rows, drag tracker and manager use for the toolbar dock's
	/// own members.
	/// </summary>
	public partial class NToolbarDock
	{
		/// <summary>
		/// How far (in pixels) around the dock a dragged toolbar still snaps to it, and how far a
		/// docked toolbar must be dragged out of the dock to float.
		/// </summary>
		internal int l11IllIl1;
		/// <summary>Set while the dock disposes its rows.</summary>
		internal bool m_bDisposing;

		internal ref int m_iSnapSize { get { return ref l11IllIl1; } }
		internal ref int m_UndockMargin { get { return ref l11IllIl1; } }
		internal ref bool l11l11lllI { get { return ref m_bDisposing; } }

		internal ref ArrayList Rows { get { return ref lIII1lIl; } }
		internal ref NCommandBarsManager m_CommandManager { get { return ref lI1l1IlII; } }
		/// <summary>The UpdateRows guard: while non-zero, UpdateRows does nothing.</summary>
		internal ref int m_SuspendCount { get { return ref lIIIIIlI1; } }
		internal ref int m_iSuspendCount { get { return ref lIIIIIlI1; } }
		internal ref int m_ChangesPending { get { return ref lIIIIIlI1; } }

		/// <summary>Takes the drop marks off the toolbars of the dock.</summary>
		internal void UnmarkAll()
		{
			foreach (System.Windows.Forms.Control control in Controls)
			{
				NCommandParent parent = control as NCommandParent;
				if (parent == null || parent.m_DragDropTool == null || parent.m_DragDropTool.m_DragMarkBounds == Rectangle.Empty)
					continue;
				parent.m_DragDropTool.m_DragMarkBounds = Rectangle.Empty;
				parent.Invalidate();
			}
		}
		internal DockingToolbarRow GetRowFromPoint(Point pt)
		{
			return lI1l1IIII(pt);
		}
		internal DockingToolbarRow GetRowAtY(int y, bool createNew)
		{
			return lIl11llI1(y, createNew);
		}
		internal DockingToolbarRow GetRowAtX(int x, bool createNew)
		{
			return lI11Il1lI(x, createNew);
		}
		internal DockingToolbarRow GetColumnFromPoint(int x, bool createNew)
		{
			return lI11Il1lI(x, createNew);
		}
		internal void SwapRows(DockingToolbarRow index, DockingToolbarRow with)
		{
			l1I1I1l1l(index, with);
		}
		/// <summary>
		/// Docks the toolbar at the given place, on the row its RowIndex asked for (a new last row
		/// when the dock has no such row).
		/// </summary>
		internal void DockToolbar(NDockingToolbar toolbar, Point location)
		{
			int index = toolbar.m_PrefferedRowIndex;
			DockingToolbarRow row;
			if (index >= 0 && index < Rows.Count)
				row = (DockingToolbarRow)Rows[index];
			else
			{
				row = new DockingToolbarRow(this);
				AddRow(row);
			}

			toolbar.Location = location;
			lI1l1IlII.Toolbars.DockToolbar(this, toolbar, row, true);
		}
	}
}
