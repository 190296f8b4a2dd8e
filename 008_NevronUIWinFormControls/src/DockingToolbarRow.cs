using System;
using System.Collections;

using System.Windows.Forms;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A row of docking toolbars inside a toolbar dock.
	/// </summary>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public partial class DockingToolbarRow : IDisposable
	{
		// active row index - used for serialization
		internal int RowIndex;

		// references the toolbar dock that contains this row
		[NonSerialized]
		internal NToolbarDock	ParentDock;
		// contains logic for repositioning the toolbars if the Dock style changes
        [NonSerialized]
		internal ToolbarRowLayout		m_Layout; 

		// drag state of the row
		[NonSerialized]
		internal NToolbarDragTracker DragState;
		// list of all the toolbars on this row
		[NonSerialized]
		internal ArrayList		Toolbars;
		// for fast size calculation of this row
		[NonSerialized]
		internal Rectangle		Bounds;
		[NonSerialized]
		internal	int 		MaxHeight;
		[NonSerialized]
		internal	int 		MaxWidth;
		// set this to true if the row contains a menu bar
		[NonSerialized]
		internal	bool 		ContainsMenu;
		// set this to true if the row is disposed
		[NonSerialized]
		internal	bool 		IsDisposed;

		internal DockingToolbarRow( NToolbarDock parent )
		{
			ParentDock = parent;
			
			Toolbars = new ArrayList();
			
			Bounds = Rectangle.Empty;
			
			m_Layout = new ToolbarRowLayout( this );
			DragState = new NToolbarDragTracker( this );
			RowIndex = -1;
		}

		~DockingToolbarRow()
		{
			Dispose( false );
		}

		public void Dispose()
		{
			Dispose( true );
			GC.SuppressFinalize( this );
		}

		/// <summary>
		/// Runs at most once. When ParentDock.m_bDisposing is set the row is not taken out of the
		/// dock and rows are not updated.
		/// </summary>
		protected virtual void Dispose( bool disposing )
		{
			if ( IsDisposed )
				return;
            
			if ( disposing )
			{
				Toolbars.Clear();
				
				if ( !ParentDock.m_bDisposing )
				{
					ParentDock.RemoveRow( this );
					ParentDock.UpdateRows( false );
				}
			}

			IsDisposed = true;
		}

		/// <summary>
		/// A menu row never splits. The call goes to ParentDock.SwapRows with the row found at
		/// DragState.m_CurrentPoint, and no toolbar moves here. Otherwise the toolbar leaves this row
		/// and joins the target row, which takes over this row's drag point.
		/// </summary>
		internal void MoveToolbar( NDockingToolbar tb, bool alternate )
		{
			if ( ContainsMenu )
			{
				ParentDock.SwapRows( this, 
									ParentDock.GetRowFromPoint( DragState.m_CurrentPoint ) );
				return;
			}
            
			DockingToolbarRow c = ResolveTargetRow( alternate );
			if ( c == null )
				return;
			// Passing false means that if this row empties, the dock does not update rows before
			// the target row has received the toolbar.
			RemoveToolbar( tb, false );

			// give the new row same location and size as this one
			c.m_Layout.m_Extent = ParentDock.Size;
			c.DragState.m_CurrentPoint   = DragState.m_CurrentPoint;
			c.DragState.m_LastPoint = DragState.m_CurrentPoint;
	
			ParentDock.m_bRowChanged = true; 
			// InsertToolbar with false skips PerformLayout on the target row, so layout there is
			// left to the dock.
			c.InsertToolbar( tb , false );
		}

		internal void AddToolbar( NDockingToolbar tb )
		{
			// if we have this toolbar already there, no need to add it again
			if ( Toolbars.IndexOf( tb ) != -1 )
				return;

			// a menu bar marks this row as a menu row
			if ( tb  is NMenuBar )
				ContainsMenu = true;

			// Only the cross coordinate is aligned to the row; any other dock style leaves the
			// toolbar where it is.
			switch ( ParentDock.Dock )
			{
				case DockStyle.Top : 
				case DockStyle.Bottom :
					tb.Top = Bounds.Top;
					break;
				
				case DockStyle.Left :
				case DockStyle.Right :
					tb.Left = Bounds.Left;
					break;
			}
			Toolbars.Add( tb );
			tb.m_Row = this;
			
			UpdateLayout();
            
			m_Layout.PerformLayout();
		}

		internal void RemoveToolbar( NDockingToolbar tb, bool update )
		{
			// if the row does not contain the toolbar, no need to remove it from it.
			if ( !Toolbars.Contains( tb ) )
				return;
            
			// remove the tb from the row
			Toolbars.Remove( tb );

			// remove the row if it is empty
			if ( Toolbars.Count == 0 )
			{
				// While ParentDock.m_iSuspendCount is nonzero an emptied row stays in the dock, and no
				// layout runs for it.
				if ( ParentDock.m_iSuspendCount != 0 )
					return;
				ParentDock.RemoveRow( this ); 
				if ( update )
					ParentDock.UpdateRows( true );
				return; 
			}
			UpdateLayout();
            
			m_Layout.PerformLayout();
		}

		internal void InsertToolbar( NDockingToolbar tb, bool update )
		{
			// if we have this toolbar already there, no need to add it again
			if ( Toolbars.IndexOf( tb ) != -1 )
				return;

			// The slot depends on DragState.m_CurrentPoint, so that point must be set before inserting.
			Toolbars.Insert( GetInsertIndex(), tb );
			tb.m_Row = this;
			
			UpdateLayout();
			
			if ( update )
				m_Layout.PerformLayout();
		}

		// get space on the left of the toolbar
		internal int GetWidthBefore( NDockingToolbar start )
		{
			// Only visible toolbars count; a toolbar not in the row gives 0. Widths 80 and 60 with
			// a hidden 40 between them give 80 before the third.
			int  numTB           = Toolbars.IndexOf( start );
			int spaceLeft   = 0;

			// calculate the space left of the toolbar -- if any
			NDockingToolbar tb;
			for ( int i = 0;  i < numTB; i ++ )
			{
                tb = Toolbars[i] as NDockingToolbar;
                if (tb.Visible)
                    spaceLeft += tb.Width;
			}
			return spaceLeft;
		}

		// get space on the right of the toolbar
		internal int GetWidthAfter( NDockingToolbar start )
		{
			// If start is not in the row the loop begins at 0 and sums every visible toolbar.
			int  numTB           = Toolbars.IndexOf( start );
			int spaceright  = 0;
			
			// calculate the space right of the toolbar if any
			NDockingToolbar tb;
			for ( int i = numTB + 1; i < Toolbars.Count; i++ )
			{
                tb = Toolbars[i] as NDockingToolbar;
                if (tb.Visible)
                    spaceright += tb.Width;
			}
			return spaceright;
		}

		// get space on the top of the toolbar
		internal int GetHeightBefore( NDockingToolbar start )
		{
			int  numTB          = Toolbars.IndexOf ( start );
			int spaceabove  = 0;

			// calculate the space above the toolbar if any
			NDockingToolbar tb;
			for ( int i = 0; i < numTB; i ++ )
			{
                tb = Toolbars[i] as NDockingToolbar;
                if (tb.Visible)
                    spaceabove += tb.Height;
			}
			return spaceabove;
		}

		// get space below the toolbar
		internal int GetHeightAfter( NDockingToolbar start )
		{
			int  numTB  = Toolbars.IndexOf ( start );
			int spacebelow  = 0;

			// calculate the space below the toolbar if any
			NDockingToolbar tb;
			for ( int i = numTB + 1; i < Toolbars.Count; i++ )
			{
                tb = Toolbars[i] as NDockingToolbar;
                if (tb.Visible)
                    spacebelow += tb.Height;
			}
			return spacebelow;
		}

		/// <summary>
		/// Returns one past the last visible toolbar whose midpoint lies before DragState.m_CurrentPoint
		/// along the row, or 0 if there is none. On a top dock with toolbars at Left 0 and 100,
		/// both 80 wide, and X at 150, the midpoints 40 and 140 both come first, so the result is
		/// 2.
		/// </summary>
		internal int GetInsertIndex()
		{
			int index = 0;
			NDockingToolbar tb;
            NDockingToolbar next ;
			int width  ;
			int height ;
			
			for ( int i = 0; i < Toolbars.Count;i++ )
			{
                tb = Toolbars[i] as NDockingToolbar;
                if (tb.Visible)
                {
                    // Using half the size means the point must pass a toolbar's middle to land
                    // after it.
                    width = tb.Width / 2;
                    height = tb.Height / 2;
                    switch (ParentDock.Dock)
                    {
                        case DockStyle.Top:
                        case DockStyle.Bottom:
                            if (tb.Left + width >= DragState.m_CurrentPoint.X)
                                continue;
                            next = GetNext(tb);

                            index = i + 1;

                            if (next != null)
                                continue;
                            break;
                        case DockStyle.Left:
                        case DockStyle.Right:
                            if (tb.Top + height >= DragState.m_CurrentPoint.Y)
                                continue;
                            next = GetNext(tb);

                            index = i + 1;

                            break;
                    }
                }
			}
			return index;
		}

		// get prev visible tb
		internal NDockingToolbar GetPreviousVisible ( NDockingToolbar tb )
		{
			// get the index in row 
			int index = Toolbars.IndexOf( tb );

			// somethings wrong if the index is -1
			if ( index == -1 )
				return null;

			// this it the first 1 so there is no another 1 left
			if ( index == 0 )
				return null;
		    
			// get the previous visible 1 
            NDockingToolbar ret;
			for ( int i = index -1; i >= 0; i-- )
			{
				ret = Toolbars[i] as NDockingToolbar;
				if ( ret.Visible )
					return ret;
			}
			return null;
		}

		// get next visible tb
		internal NDockingToolbar GetNext ( NDockingToolbar tb )
		{
			
			// get the index in row 
			int index = Toolbars.IndexOf( tb );

			// somethings wrong if the index is -1
			if ( index == -1 )
				return null;
			
			// this it the last 1 so there is no another 1 right
			if ( index == Toolbars.Count - 1 )
				return null;
		    
			// get the next visible 1 
            NDockingToolbar ret;

			int theCount = Toolbars.Count;
			for ( int i = index + 1; i < theCount; i++ )
			{
				ret = Toolbars[i] as NDockingToolbar;
				if ( ret.Visible == true )
					return ret;
			}
			return null;

		}

		// get the last next visible tb
		internal NDockingToolbar GetLast( )
		{
			// get the index in row 
			int count = Toolbars.Count;
			
			// Null when the row is empty or every toolbar is hidden.
			if ( count == 0 )
				return null;

			int i =  count - 1;

			NDockingToolbar ret = Toolbars[i] as NDockingToolbar;
			// get the next visible 1 
			while( ! ret.Visible )
			{
				i--;
				if ( i < 0 )
					return null;
				ret = Toolbars[i] as NDockingToolbar;
			}

			return ret;
		}

		// get the first visible tb
		internal NDockingToolbar GetFirst()
		{
			// get the index in row 
			int count = Toolbars.Count;
			
			if ( count == 0 )
				return null;

			int i = 0;

			NDockingToolbar ret = Toolbars[i] as NDockingToolbar;
			// get the prev visible 1 
			while( !ret.Visible )
			{
				i++;
				if ( i > count - 1 )
					return null;
				ret = Toolbars[i] as NDockingToolbar;
			}

			return ret;
		}

		// is there any visible tb on the left of start tb
		internal bool HasVisiblePrevious( NDockingToolbar start )
		{
			bool ret = false;

			int index  = Toolbars.IndexOf( start );
            NDockingToolbar tb;
			for ( int i = index - 1; i >= 0; i-- )
			{
				tb = (NDockingToolbar)Toolbars[i];
				if ( tb.Visible )
				{
					ret = true;
					break;
				}
			}
			
			return ret;
		}

		// is there any visible tb on the right of start tb
		internal bool HasVisibleNext( NDockingToolbar start )
		{
			int count   = Toolbars.Count;
			bool ret    = false;
		    
			int index  = Toolbars.IndexOf( start );
            NDockingToolbar tb;
			for ( int i = index + 1; i < count; i++ )
			{
				tb = (NDockingToolbar)Toolbars[i];
				if ( tb.Visible )
				{
					ret = true;
					break;
				}
			}
			return ret;
		}
		
		// for debugging purposes
		public override string ToString()
		{
			return "Row index : " + ParentDock.m_Rows.IndexOf( this ) + "menu: " + ContainsMenu;
		}

		// tells whether or not the row can take this toolbar
		internal bool CanAccept( NToolbar tb )
		{
			// if it is the first toolbar also menu, no need to say no
			if ( Toolbars.Count == 0 ) 
				return true;
			// if this toolbar is a menu toolbar, it cannt fit on the rows with another menu
			if ( tb is NMenuBar )
				return false;
			// A non-empty menu row takes nothing more.
			return( ! ContainsMenu);
		}      

		/// <summary>
		/// A menu row assumes the menu bar sits at index 0 and takes the wrapped menu's size; a
		/// hidden menu gives the row empty bounds.
		/// </summary>
		internal void SetSize( Size size )
		{
			if ( Toolbars.Count == 0 )
				return;

			if ( ContainsMenu ) // if menu is there, we do not have to move it around
			{
				NMenuBar menu = Toolbars[0] as NMenuBar;
				if ( ! menu.Visible )
				{
					// the menu is hidden
					Bounds = Rectangle.Empty;
					return;
				}

                switch ( ParentDock.Dock )
                {
                    case DockStyle.Top :
                    case DockStyle.Bottom :
                        menu.m_Layout.ArrangeHorizontalWrapping( size.Width );
                        break;
                    case DockStyle.Left :
                    case DockStyle.Right :
                        menu.m_Layout.ArrangeVerticalWrapping( size.Height );
                        break;
                }
				menu.SetSize( );
				Bounds.Size = menu.Size;
				return;
			}
			// let the row know that its size has changed
			if ( ! UpdateLayout( ) )
				return;
			// Reached only when some toolbar is visible, so MaxHeight and MaxWidth are above zero.
			// Along the row the size is the dock's, and across it the largest toolbar plus 1:
			// width 600 with MaxHeight 24 gives 600 by 25.
			switch ( ParentDock.Dock )
			{
				case DockStyle.Top : 
				case DockStyle.Bottom :
                    Bounds.Size = new Size( size.Width, MaxHeight + 1 );
					break;
				
				case DockStyle.Left :
				case DockStyle.Right :
					Bounds.Size = new Size( MaxWidth + 1, size.Height );
					break;
			}
			return;
		}

		/// <summary>
		/// Every toolbar, hidden ones included, is moved onto the row's cross coordinate, which is
		/// mirrored into tb.m_DefaultLocation. The coordinate along the row is kept.
		/// </summary>
		internal void SetLocation( Point location )
		{
			Bounds.Location = location;

			// set the toolbars
			NDockingToolbar   tb;
			Point		   toolbarLocation;
			for ( int i = 0 ; i < Toolbars.Count; i++ )
			{
				tb		 = Toolbars[i] as NDockingToolbar;
				toolbarLocation = tb.m_DefaultLocation;
				switch ( ParentDock.Dock )
				{
					case DockStyle.Top : 
					case DockStyle.Bottom :
						tb.Top = Bounds.Top;
						toolbarLocation.Y = tb.Top;
						break;
				
					case DockStyle.Left :
					case DockStyle.Right :
						tb.Left = Bounds.Left;
						toolbarLocation.X = tb.Left;
						break;
				}
				tb.m_DefaultLocation = toolbarLocation;
			}
		}

		// we ordinary do not need to check for the return value, 
		// but it is usefull in the SetSize() fucntion where we
		// have to arrange menu row, reposition for menu row is 
		// not the part of this function...
		internal bool UpdateLayout()
		{
			// calculate the largest width and the largest height
			NDockingToolbar tb;
			Size	   size;
			// The maxima come only from tb.m_OldSize of visible toolbars, but every toolbar,
			// hidden or not, is stretched to them across the row.
			MaxHeight = 0;
			MaxWidth = 0;

			for ( int i = 0; i < Toolbars.Count; i++ )
			{
				tb = Toolbars[i] as NDockingToolbar;
				if ( tb.Visible)
				{
					size = tb.m_OldSize;
					MaxWidth = Math.Max(MaxWidth, size.Width );
					MaxHeight = Math.Max(MaxHeight, size.Height);
				}
			}

			// With no visible toolbar both maxima stay 0, and the row collapses without touching
			// its toolbars.
			if ( MaxHeight == 0 || MaxWidth == 0 )
			{
				Bounds = Rectangle.Empty;
				return false;

			}
			// extract dimensions for this row
			bool lockerCondition = false;
			for ( int i =0; i < Toolbars.Count; i++)
			{
				tb = ( Toolbars[i] as NDockingToolbar);
				switch ( ParentDock.Dock )
				{
					case DockStyle.Top : 
					case DockStyle.Bottom :
						// MeasureCommands runs only when the cross size actually changes, while
						// Arrange runs for every toolbar.
						lockerCondition = tb.Height == MaxHeight == false ;
						tb.Height = MaxHeight;
						break;
				
					case DockStyle.Left :
					case DockStyle.Right :
						lockerCondition = tb.Width == MaxWidth == false;
						tb.Width = MaxWidth;
						break;
				}
				if ( lockerCondition )
					tb.MeasureCommands();
				tb.m_Layout.Arrange();
			}
			return true;
		}

		// exchange toolbars
		internal void SwapToolbars( NToolbar first, NToolbar second )
		{
			int  firstIndex = Toolbars.IndexOf( first );
			int secondIndex = Toolbars.IndexOf( second);

			Toolbars[secondIndex] = first;
			Toolbars[firstIndex] = second;
		}

		// insert a tb at index or move the tb to index
		internal void MoveToolbarToIndex( NToolbar tb, int index )
		{
			// this part will work if we add the toolbar first time
			int  numTB = Toolbars.IndexOf( tb );
						
			// A toolbar not yet in the row is appended and index is ignored. Otherwise index is
			// clamped to the list and the toolbar trades places with the one there; moving index 0
			// to 5 in a row of 3 swaps it with index 2.
			if ( numTB == -1 )
			{
				Toolbars.Add( tb );
				return;
			}

			// this part will work if we are rearanging the row
			index = Math.Min( index, Toolbars.Count - 1 );
			index = Math.Max( 0, index );

			// get the toolbar  at the postion then exchenge them with the tb
			NToolbar other = Toolbars[index] as NToolbar;

			Toolbars[index] = tb;
			Toolbars[numTB] = other;
		}

		internal void ClampX( NDockingToolbar tb, ref Point pt )
		{
			// get the space left and right of the btn
			int spaceLeft  = GetWidthBefore( tb );
			int spaceright = GetWidthAfter( tb );

			// Keeps the toolbar between the visible toolbars before and after it. With a dock 500
			// wide, 100 before, 120 after and a toolbar 80 wide, X ends within 100 to 300.
			pt.X = Math.Min( ParentDock.Width - spaceright - tb.Width, pt.X );
			// Max is applied last, so in an overfull row the leading bound wins.
			pt.X = Math.Max( spaceLeft, pt.X );
		}

		internal void ClampY( NDockingToolbar tb , ref Point pt )
		{
			// get the space above and below the btn
			int spaceabove = GetHeightBefore ( tb );
			int spacebelow = GetHeightAfter ( tb );

			// Same bounds as ClampX, measured on heights.
			pt.Y = Math.Min( ParentDock.Height - spacebelow - tb.Height, pt.Y );
			pt.Y = Math.Max( spaceabove, pt.Y );
		}

		// the tb will be head of a new row
		internal DockingToolbarRow ResolveTargetRow( bool alternate )
		{
			// get the count of the toolbars in the row
			int count     = Toolbars.Count;

			// get the old row at the poisition
			DockingToolbarRow oldRow = ParentDock.GetRowFromPoint( DragState.m_CurrentPoint );

			// check for the condition where the row
			// does not contain any other tb and there is no row
			// below it
			if ( oldRow == null && count <= 1 )
				return null;

			// default index
			int index = 0;

			// get the index of this row
			int rowIndex = ParentDock.m_Rows.IndexOf( this );

			// if match the position and add
			bool before =  ( ( alternate && ( DragState.m_Direction & Direction.Top ) != 0 ) ||
				( alternate == false && ( DragState.m_Direction & Direction.Left ) != 0 ) );
			// alternate picks which pair of l111IllI flags in DragState.m_Direction decides the side.
			// If neither flag is set, a new row goes at index 0.
			bool after  =  ( ( alternate && ( DragState.m_Direction & Direction.Bottom ) != 0 ) ||
				( alternate == false && ( DragState.m_Direction & Direction.Right ) != 0 ) );

			// create a new row
			if ( count > 1 )
			{
				// A row that holds other toolbars always yields a fresh row beside this one.
				DockingToolbarRow newRow = new DockingToolbarRow( ParentDock );

				if ( before  )
					index = rowIndex;
				else if ( after )
					index = Math.Min( ParentDock.m_Rows.Count, rowIndex + 1 );

				ParentDock.AddRow( newRow, index );
				return newRow;
			}
			// if count <= 1, but there is a old row under the row
			// so add to the old row
			// else add a new row

			if ( oldRow == null || oldRow.ContainsMenu == false )
				return oldRow;

			// find the previous row of the old row
			int oldIndex = ParentDock.m_Rows.IndexOf( oldRow );
			
			// A lone toolbar over a non-menu row joins that row. Over a menu row, which accepts
			// nothing more, it gets a new row beside it.
			DockingToolbarRow newRow1 = new DockingToolbarRow( ParentDock );

			if ( before )
				index = oldIndex;
			else if ( after )
				index = Math.Min( ParentDock.m_Rows.Count, oldIndex + 1 );

			ParentDock.AddRow( newRow1, index );
			return newRow1;
		}

		// Get the number of visible toolbars in the row
		internal int VisibleCount
		{	
			get
			{
				int count		= Toolbars.Count;
				int theCount	= 0;

				for ( int i = 0; i < count; i++ )
				{
					if ( ( (NDockingToolbar)Toolbars[i] ).Visible )
						theCount ++;
				}

				return theCount;
			}
		}

	}
}
