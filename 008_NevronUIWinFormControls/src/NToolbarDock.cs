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
		/// <summary>
		/// Docking area that stacks toolbar rows along its edge and resizes itself to the rows'
		/// total extent.
		/// </summary>
		[ToolboxItem( false )]
	[System.ComponentModel.Design.Serialization.DesignerSerializer(typeof(NDummySerializer), typeof(System.ComponentModel.Design.Serialization.CodeDomSerializer))]
	[LicenseProvider(typeof(l11IIIII))]
	public partial class NToolbarDock : NDockBase
	{
				#region Constructors
		public NToolbarDock( NCommandBarsManager manager ) : this()
		{
			lI1l1IlII = manager;
		}
		public NToolbarDock()
		{
			SetStyle( ControlStyles.ResizeRedraw, true );
			SetStyle( ControlStyles.Selectable, false );
			
			TabStop = false;
			Dock	= DockStyle.Top;

			// Three counters act as reentrancy guards: ArrangeRows, SetSize and UpdateRows each
			// return at once while their own is non-zero.
			l11IllIl1     = 10;
			lIII1lIl = new ArrayList();
			lIIIIIlI1 = 0;

			m_LayoutTimer = new Timer();
			// Delayed updates run a full size and layout pass 150 ms after the last
			// UpdateRows(true) call.
			m_LayoutTimer.Interval = 150;
			m_LayoutTimer.Tick += new EventHandler( OnLayoutTimerTick );
		}
		protected override void Dispose(bool disposing)
		{
			// Unless the manager's flag is set, only the child controls are cleared; timer and
			// rows stay undisposed.
			if( !lI1l1IlII.m_bDisposing )
			{
				Controls.Clear();
				base.Dispose( disposing );
				return;
			}

			l11l11lllI = true;

			if (disposing)
			{
				if(m_LayoutTimer!=null)
				{
					m_LayoutTimer.Dispose();
				}
				// Rows are disposed last to first so removals during dispose do not shift pending
				// indices.
				for( int i = lIII1lIl.Count - 1 ; i >= 0 ; i-- )
				{
					DockingToolbarRow tr = (DockingToolbarRow)lIII1lIl[i];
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

			if( l11l11lllI )
				return;

			Invalidate();
			
			NMenuBar menuBar = GetMenu();
			if ( menuBar != null )
				menuBar.Invalidate(true);
		}
		protected override void OnControlAdded( ControlEventArgs e )
		{
			// Any non-toolbar control added is removed at once, so only toolbars stay as children.
			if ( !(e.Control is NToolbar) )
			{
				this.Controls.Remove( e.Control );
				return;
			}
			
			base.OnControlAdded(e);

			// Each toolbar takes this area's palette and manager and reports its mouse events here
			// for drag tracking.
			NDockingToolbar toolbar = (NDockingToolbar)e.Control;
			toolbar.m_Renderer.m_Palette.Copy( this.m_Renderer.m_Palette );
			toolbar.lI1l1IlII   = this.lI1l1IlII;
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
			// Unhooks with new delegates; removal works because delegate equality compares target
			// and method.
			toolbar.MouseDown -= new MouseEventHandler(OnToolbarMouseDown);
			toolbar.MouseMove -= new MouseEventHandler(OnToolbarMouseMove);
			toolbar.MouseUp -= new MouseEventHandler(OnToolbarMouseUp);
		}

		protected override void OnLayout( LayoutEventArgs levent )
		{
			// Skips sizing while SetSize is running, since setting Size raises layout again.
			if ( this.l11ll1l1 == 0 )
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

			if ( this.l1IllII1l == 0 )
				this.ArrangeRows( true );
		}
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);

			this.SetSize();
			this.lIIlIllll = true;
			
			if ( this.Visible )
				this.ArrangeRows( true );

			this.lI1l1IlII.OnLoad();
		}

		protected override void WndProc(ref Message m)
		{
			if ( l11l11lllI )
			{
				base.WndProc (ref m);
				return;
			}

			Form parentForm;
			switch(m.Msg)
			{
				case 0x21: //WM_MOUSEACTIVATE
					// Answering MA_NOACTIVATE (3) keeps a click from activating the window.
					m.Result = new IntPtr( 3 );
					return;
				case 0x201: //WM_LBUTTONDOWN
				case 0x203: //WM_LBUTTONDBLCLK
					if ( this.lI1l1IlII.l1I11IIll )
					{
						this.lI1l1IlII.l11l11lII( true );
						return;
					}
					parentForm = this.FindForm();
					// A first click on an unfocused form only activates it; the click is not
					// passed on.
					if ( parentForm != null && !parentForm.ContainsFocus )
					{
						parentForm.Activate();
						return;
					}
				
					if ( NCommandBarsManager.lIIII11Il )
						this.lI1l1IlII.l11l11lII( true );
					// A double click also opens the editor after the plain click handling.
					if ( m.Msg == 0x203 )
						this.lI1l1IlII.ShowEditor();
					return;
				case 0x204: //WM_RBUTTONDOWN
					if ( this.lI1l1IlII.l1I11IIll )
					{
						this.lI1l1IlII.l11l11lII( true );
						return;
					}
					parentForm = this.FindForm();
					if ( parentForm != null && !parentForm.ContainsFocus )
					{
						parentForm.Activate();
						return;
					}
					this.lI1l1IlII.l1ll1l11II.ShowContextMenu();
					return; 
				// Context menu messages are swallowed; the right-button-down case shows the menu
				// instead.
				case 0x7b:	//WM_CONTEXTMENU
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

			// Order matters: the toolbar is made docked, placed, and given the dock style before
			// rows are rebuilt.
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
			// Toolbars with this flag set refuse to float.
			if ( ntb.lI1II11I1 )
				return false;
			ntb.MakeFloating( Control.MousePosition, true );
			Update( ntb.Bounds, false );
			UpdateRows( true );
			
			return true;
		}
		/// <summary>
		/// With delay, rows are placed now but sizing and row layout wait for the timer; nested
		/// calls while counting are ignored.
		/// </summary>
		public void UpdateRows( bool delay )
		{
			if ( lIIIIIlI1 != 0 )
				return;

			if ( delay )
			{
				lIIIIIlI1++;
				ArrangeRows( false );
				lIIIIIlI1--;
				m_LayoutTimer.Start();
				return;
			}
			
			lIIIIIlI1++;
			SetSize();
			ArrangeRows( false );
			lIIIIIlI1--;
			lI11lllI1();
		}
		internal void lI11lllI1()
		{
			int count   = lIII1lIl.Count;
			DockingToolbarRow tr  = null;

			for( int i = 0 ; i < count ; i++ )
			{
				tr = (DockingToolbarRow)lIII1lIl[i];
				tr.m_Layout.PerformLayout();
			}
		}
		internal void l1l1llll()
		{
			int count   = lIII1lIl.Count;
			DockingToolbarRow tr  = null;

			// Walks backward so removing empty rows does not skip the next one.
			for( int i = count - 1 ; i >= 0 ; i-- )
			{
				tr = (DockingToolbarRow)lIII1lIl[i];
				if ( tr.l1ll1l11II.Count == 0 )
					lIII1lIl.Remove( tr );
			}
		}
		protected internal virtual void ArrangeRows( bool layoutRows )
		{
			if ( l1IllII1l != 0 )
				return;
			
			l1IllII1l++;
			int totalWidth  = 0;
			int totalHeight = 0;

			DockingToolbarRow row		= null;
			DockingToolbarRow prevRow	= null;

			int count             = lIII1lIl.Count;
	
			for(int i = 0 ; i < count ; i++ )
			{
				row = lIII1lIl[i] as DockingToolbarRow;
				if ( row.l11l11lllI )
					continue;
				// Each row starts where the previous one ends: below it when docked top or bottom,
				// to its right when docked left or right.
				if ( i > 0 )
					prevRow = lIII1lIl[i - 1] as DockingToolbarRow;

				if(layoutRows)
				{
					if ( row.l11lllIl1l != Rectangle.Empty )
						row.m_Layout.PerformLayout();
				}

				switch( Dock )
				{
					case DockStyle.Top:
					case DockStyle.Bottom:
					{
						totalWidth = 0;
	
						if ( prevRow != null )
							totalHeight = prevRow.l11lllIl1l.Bottom;
						break;
					}					
					case DockStyle.Left:
					case DockStyle.Right:
					{
						totalHeight = 0;

						if ( prevRow != null )
							totalWidth = prevRow.l11lllIl1l.Right;
						break;
					}
				}
				row.SetLocation( new Point(totalWidth,totalHeight) );
			}
			l1IllII1l--;

			if ( lI1l1IlII != null && lI1l1IlII.l1I11IIll )
				lI1l1IlII.UpdateToolbarsState();
		}
		
		protected internal virtual void SetSize()
		{
			if ( l11ll1l1 != 0 )
				return;

			if( this.Parent == null )
				return;

			l11ll1l1++;

			Size newSize = Size.Empty;
			Size prefSize;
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
			// Only the cross extent comes from the rows; the docked length stays the current one.
			// E.g. docked top 800 wide with rows 26 and 24 high gives 800 by 50.
			prefSize = this.GetPrefferedSize( newSize );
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
			l11ll1l1--;
		}
		public void Update( Rectangle r, bool invalidateChildren )
		{
			Invalidate( r, invalidateChildren );
			if(lIIIIIlI1 > 0 )
				return;
			Update();
		}

		protected internal virtual Size GetPrefferedSize( Size newSize )
		{
			DockingToolbarRow tr;
			Size prefferedSize	= Size.Empty;

			int count = lIII1lIl.Count;
	
			for(int i = 0 ; i < count ; i++ )
			{
				tr = (DockingToolbarRow)lIII1lIl[i];
				tr.SetSize( newSize );

				switch( Dock  )
				{
					case DockStyle.Top:
					case DockStyle.Bottom:
					{
						prefferedSize.Height += tr.l11lllIl1l.Height;
						prefferedSize.Width   = newSize.Width;
						break;
					}
					
					case DockStyle.Left:
					case DockStyle.Right:
					{
						prefferedSize.Width  += tr.l11lllIl1l.Width;
						prefferedSize.Height  = newSize.Height;
						break;
					}

				}
			}
			return prefferedSize;
		}
		internal void l1I1I1l1l( DockingToolbarRow index, DockingToolbarRow with )
		{
			if ( index == null || with == null )
				return;

			// Both rows must be in the list; the swap changes order only, row index fields are not
			// updated.
			int i1 = lIII1lIl.IndexOf( index );
			int i2 = lIII1lIl.IndexOf( with );

			lIII1lIl[i1] = with;
			lIII1lIl[i2] = index;

			ArrangeRows( false );
		}
		internal DockingToolbarRow lI1l1IIII( Point pt ) 
		{
			foreach( DockingToolbarRow row in lIII1lIl )
			{
				if ( row.l11lllIl1l.Contains(pt) )
					return row;
			}

			return null;
		}
		internal DockingToolbarRow lIl11llI1( int y, bool createNew )
		{
			DockingToolbarRow row;
			DockingToolbarRow last;
			// A point below the area makes a new last row, above it a new first one, each starting
			// at its neighbour's location; otherwise the covering row or null.
			if ( y > Height )
			{
				if ( createNew )
				{
					row = new DockingToolbarRow( this );
					if ( lIII1lIl.Count > 0 )
					{
						last = (DockingToolbarRow) lIII1lIl[lIII1lIl.Count - 1];
						row.l11lllIl1l.Location = last.l11lllIl1l.Location;
					}
					AddRow( row );
					return row;
				}
			}

			DockingToolbarRow first;
			if ( y < 0 )
			{
				if ( createNew )
				{
					row = new DockingToolbarRow( this );
					if ( lIII1lIl.Count > 0 )
					{
						first = (DockingToolbarRow) lIII1lIl[0];
						row.l11lllIl1l.Location = first.l11lllIl1l.Location;
					}
					AddRow( row, 0 );
					return row;
				}			
			}

			foreach( DockingToolbarRow tr in lIII1lIl )
			{
				Rectangle r = tr.l11lllIl1l;
				// Bounds are inclusive, so on a shared edge the earlier row wins.
				if ( r.Top <= y && r.Bottom >= y )
					return tr;
			}

			return null;
		}
		internal DockingToolbarRow lI11Il1lI( int x, bool createNew )
		{
			DockingToolbarRow row;
			if ( x > Width )
			{
				if ( createNew )
				{
					row = new DockingToolbarRow(this);
					if ( lIII1lIl.Count > 0 )
					{
						DockingToolbarRow last = lIII1lIl[lIII1lIl.Count - 1] as DockingToolbarRow;
						row.l11lllIl1l.Location = last.l11lllIl1l.Location;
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
					if ( lIII1lIl.Count > 0 )
					{
						DockingToolbarRow first = lIII1lIl[0] as DockingToolbarRow;
						row.l11lllIl1l.Location = first.l11lllIl1l.Location;
					}
					AddRow( row , 0);
					return row;
				}			
			}

			Rectangle r;
			for( int i = 0 ; i < lIII1lIl.Count ; i++ )
			{
				row = lIII1lIl[i] as DockingToolbarRow;
				r	= row.l11lllIl1l;
				if ( r.Left <= x && r.Right >= x )
					return row;
			}

			return null;
		}
		protected internal virtual int AddRow( DockingToolbarRow row )
		{
			if ( row == null )
				return -1;
			if ( lIII1lIl.Contains(row) )
				return -1;

			// The stored index is the list position at add time; later inserts before it make it
			// stale.
			row.l1Il1llll = lIII1lIl.Add( row );

			return row.l1Il1llll;
		}
		protected internal virtual void AddRow( DockingToolbarRow row, int index )
		{
			try
			{
				lIII1lIl.Insert( index, row );
				row.l1Il1llll = index;
			}
			catch{}
		}
		protected internal virtual void RemoveRow( DockingToolbarRow row )
		{
			if ( !lIII1lIl.Contains( row ) )
				return;
			
			lIII1lIl.Remove( row );
			row.l1Il1llll = -1;
		}
		protected internal NMenuBar GetMenu()
		{
			int count = lIII1lIl.Count;
			for( int i = 0 ; i < count ; i++ )
			{
				DockingToolbarRow row = (DockingToolbarRow)lIII1lIl[i];
				// The first flagged row's first toolbar is returned, or null if it is not a menu
				// bar.
				if( !row.lIIlII11I )
					continue;
				if ( row.l1ll1l11II.Count > 0 )
					return row.l1ll1l11II[0] as NMenuBar;
			}
			return null;
		}
				#endregion
		
				#region Handlers
		private void OnToolbarMouseDown( object sender, MouseEventArgs e )
		{
			if(l11l11lllI)
				return;
			NDockingToolbar tb = sender as NDockingToolbar;
			// Saves the press in this area's client coordinates for the drag that may follow.
			Point p	= PointToClient(Control.MousePosition);
			tb.m_Row.DragState.m_LastPoint = p;
		}
		private void OnToolbarMouseMove( object sender, MouseEventArgs e )
		{
			NDockingToolbar tb = sender as NDockingToolbar;
			if(!tb.l111IIl1l)
				return;
			tb.m_Row.DragState.MoveToolbar( tb );
			l11lIll = true;
		}
		private void OnToolbarMouseUp( object sender, MouseEventArgs e )
		{
			if ( !l11lIll )
				return;
			l11lIll   = false;
			l11lIIIII = false;
		}
		private void OnLayoutTimerTick( object sender, EventArgs e )
		{
			this.lIIIIIlI1++;
			this.SetSize();
			this.ArrangeRows( false );
			this.lIIIIIlI1--;
			this.lI11lllI1();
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
		[NonSerialized] internal ArrayList lIII1lIl;
		[NonSerialized] private Timer m_LayoutTimer;
		[NonSerialized] internal bool	lIIlIllll;
		
		[NonSerialized] internal bool	l11l1Il1Il;
		
		[NonSerialized] internal int		l1IllII1l;
		[NonSerialized] internal int		l11ll1l1;
		[NonSerialized] internal int		lIIIIIlI1;

		[NonSerialized] internal bool l11lIll;
		[NonSerialized] internal bool l11lIIIII;
		[NonSerialized] internal NCommandBarsManager lI1l1IlII;
				#endregion
	}
}
