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
		internal int m_iSnapSize;
		/// <summary>Set while the dock disposes its rows.</summary>
		internal bool m_bDisposing;

		internal ref int m_UndockMargin { get { return ref m_iSnapSize; } }

		internal ref ArrayList Rows { get { return ref m_Rows; } }
		internal ref NCommandBarsManager m_CommandManager { get { return ref m_Manager; } }
		/// <summary>The UpdateRows guard: while non-zero, UpdateRows does nothing.</summary>
		internal ref int m_SuspendCount { get { return ref m_iSuspendCount; } }
		internal ref int m_ChangesPending { get { return ref m_iSuspendCount; } }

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
		internal DockingToolbarRow GetColumnFromPoint(int x, bool createNew)
		{
			return GetRowAtX(x, createNew);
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
			m_Manager.Toolbars.DockToolbar(this, toolbar, row, true);
		}
	}
}
