/*
 * Hosts docked toolbars along one edge of a form, grouped into rows that are stacked away from
 * that edge. Only toolbar children are kept; each one gets the dock's palette and manager, and its
 * mouse events drive dragging within rows. Sizing and arranging run through SetSize, ArrangeRows
 * and LayoutRows, with counters that block re-entrant calls. UpdateRows can defer the size and
 * layout pass to a one-shot timer. The dock's depth is the sum of its rows' depths, while its
 * length follows the edge.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms.Design;

namespace Nevron.UI.WinForm.Controls
{
		[ToolboxItem( false )]
	[System.ComponentModel.Design.Serialization.DesignerSerializer(typeof(NDummySerializer), typeof(System.ComponentModel.Design.Serialization.CodeDomSerializer))]
	[LicenseProvider(typeof(l11IIIII))]
	public partial class NToolbarDock : NDockBase
	{
				#region Constructors
		public NToolbarDock( NCommandBarsManager manager ) : this()
		{
			m_Manager = manager;
		}
		public NToolbarDock()
		{
			SetStyle( ControlStyles.ResizeRedraw, true );
			SetStyle( ControlStyles.Selectable, false );
			
			TabStop = false;
			Dock	= DockStyle.Top;

			m_iSnapSize     = 10;
			m_Rows = new ArrayList();
			m_iSuspendCount = 0;

			// One-shot timer: its tick handler stops it after a single size-and-layout pass.
			m_LayoutTimer = new Timer();
			m_LayoutTimer.Interval = 150;
			m_LayoutTimer.Tick += new EventHandler( OnLayoutTimerTick );
		}
		protected override void Dispose(bool disposing)
		{
			// Unless the manager's flag is set, only the child controls are cleared; timer and
			// rows stay undisposed. A dock with no manager disposes them itself.
			if( m_Manager != null && !m_Manager.m_bDisposing )
			{
				Controls.Clear();
				base.Dispose( disposing );
				return;
			}

			// Set before children are disposed, so handlers that fire during teardown (location
			// changes, messages, toolbar mouse-down) return early.
			m_bDisposing = true;

			if (disposing)
			{
				if(m_LayoutTimer!=null)
				{
					m_LayoutTimer.Dispose();
				}
				for( int i = m_Rows.Count - 1 ; i >= 0 ; i-- )
				{
					DockingToolbarRow tr = (DockingToolbarRow)m_Rows[i];
					tr.Dispose();
				}				
			}
			base.Dispose( disposing );
		}
				#endregion
		
				#region Overrides
		protected internal override NControlRenderer CreateRendererCore()
		{
			return new NToolbarDockRenderer( this );
		}
		protected override void OnLocationChanged( EventArgs e )
		{
			base.OnLocationChanged (e);

			if( m_bDisposing )
				return;

			// The menu bar, found among the rows, is repainted with its children whenever the dock
			// moves.
			Invalidate();
			
			NMenuBar menuBar = GetMenu();
			if ( menuBar != null )
				menuBar.Invalidate(true);
		}
		protected override void OnControlAdded( ControlEventArgs e )
		{
			// Non-toolbar children are taken back out before the base handler runs, so only
			// toolbars stay in the dock.
			if ( !(e.Control is NToolbar) )
			{
				this.Controls.Remove( e.Control );
				return;
			}
			
			base.OnControlAdded(e);

			// The toolbar takes a copy of the dock's palette and the dock's manager, and its mouse
			// events are routed to the drag handlers below.
			NDockingToolbar toolbar = (NDockingToolbar)e.Control;
			toolbar.m_Renderer.m_Palette.Copy( this.m_Renderer.m_Palette );
			toolbar.m_Manager   = this.m_Manager;
			toolbar.MouseDown += new MouseEventHandler(OnToolbarMouseDown);
			toolbar.MouseMove += new MouseEventHandler(OnToolbarMouseMove);
			toolbar.MouseUp   += new MouseEventHandler(OnToolbarMouseUp);
		}
		protected override void OnControlRemoved( ControlEventArgs e )
		{
			base.OnControlRemoved( e );
			
			if ( !(e.Control is NToolbar) )
				return;

			NDockingToolbar toolbar = (NDockingToolbar) e.Control;
			toolbar.MouseDown -= new MouseEventHandler(OnToolbarMouseDown);
			toolbar.MouseMove -= new MouseEventHandler(OnToolbarMouseMove);
			toolbar.MouseUp -= new MouseEventHandler(OnToolbarMouseUp);
		}

		protected override void OnLayout( LayoutEventArgs levent )
		{
			// Skipped while SetSize is already running, since setting Size inside it raises layout
			// again.
			if ( this.m_iSizeCount == 0 )
				this.SetSize();

			base.OnLayout (levent);
		}
		/// <summary>
		/// The rows place the toolbars. A toolbar's Dock tells the edge it is docked on, and Mono's
		/// layout would dock it by that inside this area (full width, stacked), so the area's own
		/// layout moves no toolbar.
		/// </summary>
		public override System.Windows.Forms.Layout.LayoutEngine LayoutEngine
		{
			get { return s_RowsLayout; }
		}
		private sealed class RowsLayout : System.Windows.Forms.Layout.LayoutEngine
		{
			public override bool Layout( object container, LayoutEventArgs layoutEventArgs )
			{
				return false;
			}
		}
		private static readonly RowsLayout s_RowsLayout = new RowsLayout();
		protected override void OnResize( EventArgs e )
		{
			base.OnResize (e);

			// Skipped while ArrangeRows is running, so a resize in the middle of an arrange does
			// not start a second one.
			if ( this.m_iArrangeCount == 0 )
				this.ArrangeRows( true );
		}
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);

			this.SetSize();
			this.m_bLoaded = true;
			
			if ( this.Visible )
				this.ArrangeRows( true );

			// The manager is told only after the dock has its size and its rows are placed.
			this.m_Manager.OnLoad();
		}

		protected override void WndProc(ref Message m)
		{
			if ( m_bDisposing )
			{
				base.WndProc (ref m);
				return;
			}

			Form parentForm;
			switch(m.Msg)
			{
				case 0x21: //WM_MOUSEACTIVATE
					// MA_NOACTIVATE (3): the click reaches the dock without activating its window.
					m.Result = new IntPtr( 3 );
					return;
				case 0x201: //WM_LBUTTONDOWN
				case 0x203: //WM_LBUTTONDBLCLK
					// While an editor is open, the click only closes the popup and goes no
					// further.
					if ( this.m_Manager.m_bEditing )
					{
						this.m_Manager.HidePopup( true );
						return;
					}
					parentForm = this.FindForm();
					// If the form is inactive, the first click only activates it.
					if ( parentForm != null && !parentForm.ContainsFocus )
					{
						parentForm.Activate();
						return;
					}
				
					if ( NCommandBarsManager.s_bCustomizing )
						this.m_Manager.HidePopup( true );
					// Double clicks open the editor; left-button messages never reach the base
					// window procedure.
					if ( m.Msg == 0x203 )
						this.m_Manager.ShowEditor();
					return;
				case 0x204: //WM_RBUTTONDOWN
					if ( this.m_Manager.m_bEditing )
					{
						this.m_Manager.HidePopup( true );
						return;
					}
					parentForm = this.FindForm();
					if ( parentForm != null && !parentForm.ContainsFocus )
					{
						parentForm.Activate();
						return;
					}
					this.m_Manager.m_Toolbars.ShowContextMenu();
					return; 
				case 0x7b:	//WM_CONTEXTMENU
					// Not passed to the base procedure; the right-button case already shows the
					// toolbars' context menu.
					break;
				default:
					base.WndProc (ref m);
					break;
			}

		}
				#endregion


				#region Methods
		public override bool CanAcceptControl(INDockingControl dockingControl)
		{
			if( !(dockingControl is NDockingToolbar ) )
				return false;

			// Each edge checks the matching CanDock flag; Fill or None docking accepts nothing.
			switch( Dock  )
			{
				case DockStyle.Left:
				{
					return dockingControl.CanDockLeft;
				}
				case DockStyle.Right:
				{
					return dockingControl.CanDockRight;
				}
				case DockStyle.Top:
				{
					return dockingControl.CanDockTop;
				}
				case DockStyle.Bottom:
				{
					return dockingControl.CanDockBottom;
				}
			}

			return false;
		}
		public override bool PerformDock(INDockingControl control)
		{
			if ( !this.CanAcceptControl( control ) )
				return false;

			if(!control.CanDock)
				return false;

			NDockingToolbar ntb = control as NDockingToolbar;

			// The toolbar is docked, dropped onto this dock and given this dock's side before the
			// rows are rearranged.
			ntb.MakeDocked( false );
			ntb.DropOnDock( this );
			ntb.m_DockStyle = Dock;

			UpdateRows( true );

			return true;
		}
		public override bool PerformUndock( INDockingControl control )
		{
			if ( !control.CanFloat )
				return false;

			NDockingToolbar ntb = control as NDockingToolbar;
			// Toolbars being designed never float from here. Other toolbars float at the cursor
			// position, and their bounds are repainted.
			if ( ntb.IsDesigning )
				return false;
			ntb.MakeFloating( Control.MousePosition, true );
			Update( ntb.Bounds, false );
			UpdateRows( true );
			
			return true;
		}
		public void UpdateRows( bool delay )
		{
			// Does nothing while a pass is suspended, including calls made from inside one of
			// those passes.
			if ( m_iSuspendCount != 0 )
				return;

			if ( delay )
			{
				// Delayed path: rows are repositioned now, while resizing the dock and laying out
				// rows wait for the timer tick. Starting a timer that is already running does not
				// restart it, so a burst of calls within the interval leads to one tick.
				m_iSuspendCount++;
				ArrangeRows( false );
				m_iSuspendCount--;
				m_LayoutTimer.Start();
				return;
			}
			
			// Immediate path: the same steps the timer tick runs. Raising the suspend count keeps
			// nested UpdateRows calls and the synchronous repaint in Update out of the pass.
			m_iSuspendCount++;
			SetSize();
			ArrangeRows( false );
			m_iSuspendCount--;
			LayoutRows();
		}
		internal void LayoutRows()
		{
			int count   = m_Rows.Count;
			DockingToolbarRow tr  = null;

			for( int i = 0 ; i < count ; i++ )
			{
				tr = (DockingToolbarRow)m_Rows[i];
				tr.m_Layout.PerformLayout();
			}
		}
		internal void RemoveEmptyRows()
		{
			int count   = m_Rows.Count;
			DockingToolbarRow tr  = null;

			// Walks backwards, so removing a row does not shift the rows still to be checked.
			for( int i = count - 1 ; i >= 0 ; i-- )
			{
				tr = (DockingToolbarRow)m_Rows[i];
				if ( tr.m_Toolbars.Count == 0 )
					m_Rows.Remove( tr );
			}
		}
		protected internal virtual void ArrangeRows( bool layoutRows )
		{
			// Guard against re-entry: a nested call made while rows are being placed returns at
			// once.
			if ( m_iArrangeCount != 0 )
				return;
			
			m_iArrangeCount++;
			int totalWidth  = 0;
			int totalHeight = 0;

			DockingToolbarRow row		= null;
			DockingToolbarRow prevRow	= null;

			int count             = m_Rows.Count;
	
			for(int i = 0 ; i < count ; i++ )
			{
				row = m_Rows[i] as DockingToolbarRow;
				if ( row.m_bDisposing )
					continue;
				if ( i > 0 )
					prevRow = m_Rows[i - 1] as DockingToolbarRow;

				if(layoutRows)
				{
					// Rows whose bounds are still empty are placed without laying out their
					// toolbars.
					if ( row.m_Bounds != Rectangle.Empty )
						row.m_Layout.PerformLayout();
				}

				// Top and bottom docks stack rows downward from y 0, each at the previous row's
				// bottom, and left and right docks stack them rightward. For example, top rows 25
				// and 30 high land at y 0 and 25, and a third row at 55.
				switch( Dock )
				{
					case DockStyle.Top:
					case DockStyle.Bottom:
					{
						totalWidth = 0;
	
						if ( prevRow != null )
							totalHeight = prevRow.m_Bounds.Bottom;
						break;
					}					
					case DockStyle.Left:
					case DockStyle.Right:
					{
						totalHeight = 0;

						if ( prevRow != null )
							totalWidth = prevRow.m_Bounds.Right;
						break;
					}
				}
				row.SetLocation( new Point(totalWidth,totalHeight) );
			}
			m_iArrangeCount--;

			// While editing, the manager refreshes the toolbar state after each arrange that runs.
			if ( m_Manager != null && m_Manager.m_bEditing )
				m_Manager.UpdateToolbarsState();
		}
		
		protected internal virtual void SetSize()
		{
			if ( m_iSizeCount != 0 )
				return;

			if( this.Parent == null )
				return;

			m_iSizeCount++;

			Size newSize = Size.Empty;
			Size prefSize;
			// Only the length along the edge is passed to the rows; the other dimension stays 0
			// and is computed from them.
			switch( Dock  )
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
				{
					newSize.Width = this.Width;
					break;
				}
				case DockStyle.Left:
				case DockStyle.Right:
				{
					newSize.Height = this.Height;
					break;
				}
			}
			prefSize = this.GetPrefferedSize( newSize );
			// The length is forced back to the dock's own, so only the depth changes. For example,
			// a top dock 800 wide with rows 25 and 30 high becomes 800 by 55; with no rows its
			// height becomes 0.
			switch( Dock  )
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
				{
					prefSize.Width = this.Width;
					break;
				}
				case DockStyle.Left:
				case DockStyle.Right:
				{
					prefSize.Height = this.Height;
					break;
				}
			}
			this.Size		= prefSize;		
			m_iSizeCount--;
		}
		public void Update( Rectangle r, bool invalidateChildren )
		{
			Invalidate( r, invalidateChildren );
			// The area is always invalidated; the synchronous repaint is skipped while updates are
			// suspended.
			if(m_iSuspendCount > 0 )
				return;
			Update();
		}

		protected internal virtual Size GetPrefferedSize( Size newSize )
		{
			DockingToolbarRow tr;
			Size prefferedSize	= Size.Empty;

			int count = m_Rows.Count;
	
			for(int i = 0 ; i < count ; i++ )
			{
				tr = (DockingToolbarRow)m_Rows[i];
				// Each row is sized first, so its bounds reflect the new length before its depth
				// is added.
				tr.SetSize( newSize );

				switch( Dock  )
				{
					case DockStyle.Top:
					case DockStyle.Bottom:
					{
						prefferedSize.Height += tr.m_Bounds.Height;
						prefferedSize.Width   = newSize.Width;
						break;
					}
					
					case DockStyle.Left:
					case DockStyle.Right:
					{
						prefferedSize.Width  += tr.m_Bounds.Width;
						prefferedSize.Height  = newSize.Height;
						break;
					}

				}
			}
			return prefferedSize;
		}
		internal void SwapRows( DockingToolbarRow index, DockingToolbarRow with )
		{
			if ( index == null || with == null )
				return;

			int i1 = m_Rows.IndexOf( index );
			int i2 = m_Rows.IndexOf( with );

			// After the swap, the rows are rearranged so that their positions follow the new
			// order.
			m_Rows[i1] = with;
			m_Rows[i2] = index;

			ArrangeRows( false );
		}
		internal DockingToolbarRow GetRowFromPoint( Point pt ) 
		{
			foreach( DockingToolbarRow row in m_Rows )
			{
				if ( row.m_Bounds.Contains(pt) )
					return row;
			}

			return null;
		}
		internal DockingToolbarRow GetRowAtY( int y, bool createNew )
		{
			DockingToolbarRow row;
			DockingToolbarRow last;
			// A point below the dock appends a new row when allowed. The row starts at the last
			// row's location until the next arrange moves it.
			if ( y > Height )
			{
				if ( createNew )
				{
					row = new DockingToolbarRow( this );
					if ( m_Rows.Count > 0 )
					{
						last = (DockingToolbarRow) m_Rows[m_Rows.Count - 1];
						row.m_Bounds.Location = last.m_Bounds.Location;
					}
					AddRow( row );
					return row;
				}
			}

			DockingToolbarRow first;
			// A point above the dock inserts a new first row at the first row's location.
			if ( y < 0 )
			{
				if ( createNew )
				{
					row = new DockingToolbarRow( this );
					if ( m_Rows.Count > 0 )
					{
						first = (DockingToolbarRow) m_Rows[0];
						row.m_Bounds.Location = first.m_Bounds.Location;
					}
					AddRow( row, 0 );
					return row;
				}			
			}

			foreach( DockingToolbarRow tr in m_Rows )
			{
				Rectangle r = tr.m_Bounds;
				// Both edges are inclusive, so on a shared border the upper row wins. Rows
				// spanning 0 to 25 and 25 to 55 both contain y 25, and the first one is returned.
				if ( r.Top <= y && r.Bottom >= y )
					return tr;
			}

			return null;
		}
		internal DockingToolbarRow GetRowAtX( int x, bool createNew )
		{
			DockingToolbarRow row;
			if ( x > Width )
			{
				if ( createNew )
				{
					row = new DockingToolbarRow(this);
					if ( m_Rows.Count > 0 )
					{
						DockingToolbarRow last = m_Rows[m_Rows.Count - 1] as DockingToolbarRow;
						row.m_Bounds.Location = last.m_Bounds.Location;
					}
					AddRow( row );
					return row;
				}
			}

			if ( x < 0 )
			{
				if ( createNew )
				{
					row = new DockingToolbarRow(this);
					if ( m_Rows.Count > 0 )
					{
						DockingToolbarRow first = m_Rows[0] as DockingToolbarRow;
						row.m_Bounds.Location = first.m_Bounds.Location;
					}
					AddRow( row , 0);
					return row;
				}			
			}

			Rectangle r;
			for( int i = 0 ; i < m_Rows.Count ; i++ )
			{
				row = m_Rows[i] as DockingToolbarRow;
				r	= row.m_Bounds;
				if ( r.Left <= x && r.Right >= x )
					return row;
			}

			return null;
		}
		protected internal virtual int AddRow( DockingToolbarRow row )
		{
			if ( row == null )
				return -1;
			// Null or already listed rows are rejected with -1; otherwise RowIndex is the row's
			// position in the list.
			if ( m_Rows.Contains(row) )
				return -1;

			row.RowIndex = m_Rows.Add( row );

			return row.RowIndex;
		}
		protected internal virtual void AddRow( DockingToolbarRow row, int index )
		{
			// Any exception from Insert, such as an index past the end, is swallowed, and the
			// row's RowIndex is left unchanged.
			try
			{
				m_Rows.Insert( index, row );
				row.RowIndex = index;
			}
			catch{}
		}
		protected internal virtual void RemoveRow( DockingToolbarRow row )
		{
			if ( !m_Rows.Contains( row ) )
				return;
			
			m_Rows.Remove( row );
			row.RowIndex = -1;
		}
		protected internal NMenuBar GetMenu()
		{
			int count = m_Rows.Count;
			for( int i = 0 ; i < count ; i++ )
			{
				DockingToolbarRow row = (DockingToolbarRow)m_Rows[i];
				if( !row.ContainsMenu )
					continue;
				// Returns the first toolbar of the first menu row that has toolbars, or null if
				// that toolbar is not a menu bar.
				if ( row.m_Toolbars.Count > 0 )
					return row.m_Toolbars[0] as NMenuBar;
			}
			return null;
		}
				#endregion
		
				#region Handlers
		private void OnToolbarMouseDown( object sender, MouseEventArgs e )
		{
			if(m_bDisposing)
				return;
			NDockingToolbar tb = sender as NDockingToolbar;
			// Uses the cursor position in the dock's coordinates rather than e, which is relative
			// to the toolbar.
			Point p	= PointToClient(Control.MousePosition);
			tb.m_Row.DragState.m_LastPoint = p;
		}
		private void OnToolbarMouseMove( object sender, MouseEventArgs e )
		{
			NDockingToolbar tb = sender as NDockingToolbar;
			// Only moves started on the gripper drag the toolbar within its row.
			if(!tb.m_IsGripperMove)
				return;
			tb.m_Row.DragState.MoveToolbar( tb );
			m_bDragging = true;
		}
		private void OnToolbarMouseUp( object sender, MouseEventArgs e )
		{
			if ( !m_bDragging )
				return;
			m_bDragging   = false;
			m_bRowChanged = false;
		}
		private void OnLayoutTimerTick( object sender, EventArgs e )
		{
			this.m_iSuspendCount++;
			this.SetSize();
			this.ArrangeRows( false );
			this.m_iSuspendCount--;
			this.LayoutRows();
			// Stopping here makes the timer fire once per start.
			this.m_LayoutTimer.Stop();
		}
				#endregion
		
				#region Properties
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Control.ControlCollection Controls
		{
			get
			{
				return base.Controls;
			}
		}
				#endregion

				#region Members
		/// <summary>
		/// The rows in stacking order; index 0 is placed at the dock's origin.
		/// </summary>
		[NonSerialized] internal ArrayList m_Rows;
		[NonSerialized] private Timer m_LayoutTimer;
		[NonSerialized] internal bool	m_bLoaded;
		
		[NonSerialized] internal bool	l11l1Il1Il;
		
		/// <summary>
		/// Re-entrancy counters for ArrangeRows, SetSize and the suspended update pass; each one is
		/// raised and lowered around its pass.
		/// </summary>
		[NonSerialized] internal int		m_iArrangeCount;
		[NonSerialized] internal int		m_iSizeCount;
		[NonSerialized] internal int		m_iSuspendCount;

		[NonSerialized] internal bool m_bDragging;
		[NonSerialized] internal bool m_bRowChanged;
		[NonSerialized] internal NCommandBarsManager m_Manager;
				#endregion
	}
}
