using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The toolbars of a command bars manager. It docks toolbars into a dock row and takes them
	/// out again, passes shortcuts and mnemonics on to them and shows the menu of toolbars that
	/// turns each one on or off.
	/// </summary>
	public class NDockingToolbarCollection : NCollectionBase
	{
		public NDockingToolbarCollection(NCommandBarsManager manager)
		{
			m_pManager = manager;
		}

		#region Collection

		public NDockingToolbar this[int index]
		{
			get
			{
				return (NDockingToolbar)List[index];
			}
		}
		public int Add(NDockingToolbar toolbar)
		{
			if (List.Contains(toolbar))
				return List.IndexOf(toolbar);
			return List.Add(toolbar);
		}
		public void Remove(NDockingToolbar toolbar)
		{
			if (List.Contains(toolbar))
				List.Remove(toolbar);
		}
		public bool Contains(NDockingToolbar toolbar)
		{
			return List.Contains(toolbar);
		}
		public int IndexOf(NDockingToolbar toolbar)
		{
			return List.IndexOf(toolbar);
		}

		#endregion

		#region Docking

		/// <summary>
		/// A toolbar added to the manager is docked on the manager's dock of its dock style, at
		/// the end of the last row, or on a new row when the last one can't take it (a menu bar
		/// has a row of its own); a floating toolbar gets its window when the manager loads.
		/// </summary>
		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete(index, value);

			NDockingToolbar toolbar = (NDockingToolbar)value;
			toolbar.m_Manager = m_pManager;
			if (toolbar.m_DockStyle == DockStyle.None || toolbar.m_Row != null)
				return;

			NToolbarDock dock = m_pManager.GetDock(toolbar.m_DockStyle);
			if (dock == null)
				return;

			DockingToolbarRow row = null;
			if (dock.Rows.Count > 0)
				row = (DockingToolbarRow)dock.Rows[dock.Rows.Count - 1];
			if (row == null || !row.CanAccept(toolbar))
			{
				row = new DockingToolbarRow(dock);
				dock.AddRow(row);
			}
			DockToolbar(dock, toolbar, row, true);
		}
		/// <summary>
		/// A toolbar taken from the manager leaves its dock.
		/// </summary>
		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete(index, value);

			NDockingToolbar toolbar = (NDockingToolbar)value;
			if (toolbar.m_Row != null)
				UndockToolbar(toolbar, true);
		}
		/// <summary>
		/// Toolbars cleared from the manager leave their docks too.
		/// </summary>
		protected override void OnClear()
		{
			base.OnClear();

			for (int i = Count - 1; i >= 0; i--)
				if (this[i].m_Row != null)
					UndockToolbar(this[i], true);
		}

		/// <summary>
		/// Puts the toolbar into the dock on the given row, laid out in a column on a left or right
		/// dock and in a row on the others.
		/// </summary>
		internal void DockToolbar(NToolbarDock dock, NDockingToolbar toolbar, DockingToolbarRow row, bool update)
		{
			toolbar.m_DockStyle = dock.Dock;
			if (toolbar.Parent != dock)
				dock.Controls.Add(toolbar);

			bool vertical = dock.Dock == DockStyle.Left || dock.Dock == DockStyle.Right;
			toolbar.SetLayout(vertical ? CommandLayout.VerticalSingleColumn : CommandLayout.HorizontalSingleRow, true);

			row.AddToolbar(toolbar);

			if (update)
				dock.UpdateRows(false);
		}
		/// <summary>
		/// Takes the toolbar out of its row and its dock.
		/// </summary>
		internal void UndockToolbar(NDockingToolbar toolbar, bool update)
		{
			NToolbarDock dock = toolbar.Parent as NToolbarDock;

			if (toolbar.m_Row != null)
				toolbar.m_Row.RemoveToolbar(toolbar, update);
			toolbar.m_Row = null;

			if (dock != null)
				dock.Controls.Remove(toolbar);
		}
		/// <summary>
		/// Gives the windows of the floating toolbars the manager's form as owner, and shows them
		/// when asked.
		/// </summary>
		internal void AddFloatingToolbars(bool show)
		{
			Control parent = m_pManager.m_ParentControl;
			Form owner = parent == null ? null : parent.FindForm();

			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NDockingToolbar toolbar = this[i];
				if (toolbar.m_DockStyle != DockStyle.None)
					continue;

				Form window = toolbar.Parent as Form;
				if (window == null)
					continue;

				if (owner != null && window != owner)
					window.Owner = owner;
				if (show && toolbar.Visible)
					window.Show();
			}
		}

		#endregion

		#region Keyboard

		/// <summary>
		/// The manager's menu bar, or null.
		/// </summary>
		internal NMenuBar GetMenu()
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NMenuBar menu = this[i] as NMenuBar;
				if (menu != null)
					return menu;
			}
			return null;
		}
		/// <summary>
		/// Offers the shortcut to each visible toolbar until one takes it.
		/// </summary>
		internal bool ProcessShortcut(KeyEventArgs e)
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NDockingToolbar toolbar = this[i];
				if (toolbar.Visible && toolbar.ProcessShortcut(e))
					return true;
			}
			return false;
		}
		/// <summary>
		/// Offers the mnemonic to the menu bar first, then to the other visible toolbars.
		/// </summary>
		internal bool ProcessMnemonic(char ch)
		{
			NMenuBar menu = GetMenu();
			if (menu != null && menu.Visible && menu.ProcessToolbarMnemonic(ch))
				return true;

			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NDockingToolbar toolbar = this[i];
				if (toolbar != menu && toolbar.Visible && toolbar.ProcessToolbarMnemonic(ch))
					return true;
			}
			return false;
		}

		#endregion

		#region Toolbars menu

		/// <summary>
		/// Shows, at the mouse, a menu with one checked command per toolbar; a click shows or hides
		/// that toolbar.
		/// </summary>
		internal void ShowContextMenu()
		{
			NContextMenu menu = new NContextMenu(m_pManager);

			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NDockingToolbar toolbar = this[i];
				if (!toolbar.m_AllowHide)
					continue;

				NCommand command = new NCommand();
				command.m_Properties.m_sText = toolbar.Text;
				command.m_Properties.m_Tag = toolbar;
				command.m_bChecked = toolbar.Visible;
				menu.Commands.Add(command);
			}

			menu.CommandClick += new CommandEventHandler(OnToolbarsMenuClick);
			menu.Show(Control.MousePosition);
		}
		internal void OnToolbarsMenuClick(object sender, CommandEventArgs e)
		{
			NDockingToolbar toolbar = e.Command.m_Properties.m_Tag as NDockingToolbar;
			if (toolbar != null)
				toolbar.Visible = !toolbar.Visible;
		}

		#endregion

		#region Dispose

		protected override void PerformDispose()
		{
			m_bDisposing = true;
			for (int i = Count - 1; i >= 0; i--)
				this[i].Dispose();
			InnerList.Clear();
		}

		#endregion

		[System.NonSerialized]
		internal NCommandBarsManager m_pManager;
		[System.NonSerialized]
		internal bool m_bDisposing;
	}
}
