using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Remembers where a docked toolbar stood (dock edge, row and place in the row) when it floats,
	/// and puts it back there when it docks again.
	/// </summary>
	[System.Serializable]
	internal class NDockedStateBehavior
	{
		internal NDockedStateBehavior(NDockingToolbar toolbar)
		{
			m_Toolbar = toolbar;
			m_DockStyle = DockStyle.Top;
			m_RowIndex = -1;
		}

		internal void Save()
		{
			if (m_Toolbar.m_DockStyle == DockStyle.None)
				return;

			m_DockStyle = m_Toolbar.m_DockStyle;
			m_Location = m_Toolbar.Location;
			DockingToolbarRow row = m_Toolbar.m_Row;
			m_RowIndex = row == null ? -1 : row.ParentDock.Rows.IndexOf(row);
			m_bSaved = true;
		}
		/// <summary>
		/// Gives the toolbar its saved dock edge; with restoreRow it also docks it on its saved row
		/// (a new last row when that row is gone) at its saved place.
		/// </summary>
		internal void Restore(bool restoreRow)
		{
			m_Toolbar.m_DockStyle = m_DockStyle;
			if (!restoreRow || m_Toolbar.m_Manager == null)
				return;

			NToolbarDock dock = m_Toolbar.m_Manager.GetDock(m_DockStyle);
			if (dock == null)
				return;

			DockingToolbarRow row;
			if (m_RowIndex >= 0 && m_RowIndex < dock.Rows.Count)
				row = (DockingToolbarRow)dock.Rows[m_RowIndex];
			else
			{
				row = new DockingToolbarRow(dock);
				dock.AddRow(row);
			}

			if (m_bSaved)
				m_Toolbar.Location = m_Location;
			m_Toolbar.m_Manager.Toolbars.DockToolbar(dock, m_Toolbar, row, true);
		}

		[System.NonSerialized]
		internal NDockingToolbar m_Toolbar;
		internal DockStyle m_DockStyle;
		internal int m_RowIndex;
		internal Point m_Location;
		internal bool m_bSaved;
	}

	/// <summary>
	/// Remembers the bounds of a floating toolbar's window when it docks, so that it floats there
	/// again.
	/// </summary>
	internal class NFloatingStateBehavior
	{
		internal NFloatingStateBehavior(NDockingToolbar toolbar)
		{
			m_Toolbar = toolbar;
		}

		internal void Save()
		{
			Form window = m_Toolbar.Parent as Form;
			if (window == null)
				return;

			m_Bounds = window.Bounds;
			m_bSaved = true;
		}

		internal bool HasSaved
		{
			get
			{
				return m_bSaved;
			}
		}
		internal Rectangle Bounds
		{
			get
			{
				return m_Bounds;
			}
		}

		internal NDockingToolbar m_Toolbar;
		internal Rectangle m_Bounds;
		internal bool m_bSaved;
	}

	/// <summary>
	/// The close button in the caption of a floating toolbar.
	/// </summary>
	internal class NCloseCommand : NCommand
	{
		public NCloseCommand()
		{
			m_Meaning = CommandMeaning.Caption;
		}
	}

	/// <summary>
	/// The window a floating toolbar stands in. Dragging the toolbar by its gripper or caption
	/// moves the window; over one of the manager's docks the toolbar docks there.
	/// </summary>
	internal class NDockingToolbarForm : NFloatingWindow
	{
		internal NDockingToolbarForm(Form owner, NDockingToolbar toolbar) : base(owner)
		{
			m_Toolbar = toolbar;

			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;

			toolbar.Location = new Point(c_Border, c_Border);
			Controls.Add(toolbar);
			toolbar.MouseMove += new MouseEventHandler(OnToolbarMouseMove);

			SetSize();
		}

		/// <summary>
		/// Fits the window around the toolbar and its border.
		/// </summary>
		internal void SetSize()
		{
			ClientSize = new Size(m_Toolbar.Width + 2 * c_Border, m_Toolbar.Height + 2 * c_Border);
		}

		internal void OnToolbarMouseMove(object sender, MouseEventArgs e)
		{
			if (!m_Toolbar.m_IsGripperMove || e.Button != MouseButtons.Left)
				return;

			Point mouse = Control.MousePosition;
			Location = new Point(mouse.X - m_Toolbar.m_MoveOffset.X - c_Border, mouse.Y - m_Toolbar.m_MoveOffset.Y - c_Border);

			if (m_Toolbar.m_Manager == null || !m_Toolbar.m_CanDock)
				return;

			NToolbarDock dock = m_Toolbar.m_Manager.GetDockAtPoint();
			if (dock != null && dock.CanAcceptControl(m_Toolbar))
			{
				m_Toolbar.MouseMove -= new MouseEventHandler(OnToolbarMouseMove);
				dock.PerformDock(m_Toolbar);
			}
		}

		internal NDockingToolbar m_Toolbar;
		internal const int c_Border = 3;
	}
}
