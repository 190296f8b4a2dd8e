/*
 * Moves a docked toolbar while it is dragged. Each MoveToolbar call samples the mouse and
 * classifies the motion, then either undocks the toolbar, moves it to another row, or slides it
 * along its current row. UpdateState sets direction flags by comparing the mouse with the point
 * from the previous call, and decides whether to undock or change row from the dock and row
 * bounds. Sliding swaps the toolbar with a neighbor it passes, clamps it inside the row and lets
 * the row layout rearrange the rest. UpdateDirection advances the same point history without those
 * decisions.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Tracks the mouse while a docked toolbar is dragged within its row.
	/// </summary>
	internal class NToolbarDragTracker
	{
		#region Fields

		[NonSerialized]
		internal DockingToolbarRow m_Row;
		[NonSerialized]
		internal NToolbarDock m_Dock;
		[NonSerialized]
		internal Direction m_Direction;
		[NonSerialized]
		internal Point m_LastPoint;
		[NonSerialized]
		internal Point m_CurrentPoint;
		[NonSerialized]
		internal bool m_Undock;
		[NonSerialized]
		internal bool m_ChangeRow;

		#endregion

		internal NToolbarDragTracker(DockingToolbarRow row)
		{
			m_Row = row;
			m_Dock = row.m_Dock;
		}

		internal void MoveToolbar(NDockingToolbar tb)
		{
			UpdateState();
			// When PerformUndock declines, m_ChangeRow is still false, so control falls through to
			// sliding within the row.
			if( m_Undock && m_Dock.PerformUndock(tb) )
			{
				m_Dock.Update(tb.Bounds, true);
				return;
			}
			if( m_ChangeRow )
			{
				// The suspend count is raised around the row change and ArrangeRows and released
				// before UpdateRows.
				m_Dock.m_SuspendCount++;
				Size oldSize;
				switch( m_Dock.Dock )
				{
					case DockStyle.Top:
					case DockStyle.Bottom:
						m_Row.ChangeRow(tb, true);
						break;
					case DockStyle.Left:
					case DockStyle.Right:
						m_Row.ChangeRow(tb, false);
						break;
				}
				m_Dock.ArrangeRows(false);
				m_Dock.m_SuspendCount--;
				oldSize = m_Dock.Size;
				m_Dock.UpdateRows(false);
				// An explicit refresh is issued only when UpdateRows leaves the dock size
				// unchanged.
				if( oldSize == m_Dock.Size )
				{
					m_Dock.Refresh();
				}
				return;
			}
			if( m_Row.m_Locked )
				return;
			if( !tb.m_CanMove )
				return;
			// Measured first so the total width or height checked by the move methods is current.
			m_Row.m_Layout.GatherMeasureInfo();
			switch( m_Dock.Dock )
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
					MoveHorizontal(tb);
					break;
				case DockStyle.Left:
				case DockStyle.Right:
					MoveVertical(tb);
					break;
			}
		}

		internal void MoveHorizontal(NDockingToolbar tb)
		{
			// When the row's toolbars already span the dock width there is no free space to slide
			// into.
			if( m_Row.m_Layout.m_TotalWidth >= m_Dock.Width )
				return;
			Point location = tb.Location;
			Point other;
			Point offset = tb.m_DragOffset;
			// Keeps the grab point under the cursor: with the mouse at X=150 and a drag offset of
			// 20, the target left edge is 130; Y stays on the row.
			Point pt = new Point(m_CurrentPoint.X - offset.X, location.Y);
			if( (m_Direction & Direction.Left) != 0 )
			{
				NDockingToolbar prev = m_Row.GetPrevious(tb);
				if( prev != null )
				{
					other = prev.m_DockLocation;
					// Passing a neighbor's docked position swaps row order. Moving left uses >=
					// and moving right uses >, so landing exactly on the neighbor's X swaps only
					// when moving left.
					if( other.X >= pt.X )
						m_Row.Swap(tb, prev);
				}
			}
			else if( (m_Direction & Direction.Right) != 0 )
			{
				NDockingToolbar next = m_Row.GetNext(tb);
				if( next != null )
				{
					other = next.m_DockLocation;
					if( pt.X > other.X )
						m_Row.Swap(tb, next);
				}
			}
			m_Row.ClampHorizontal(tb, ref pt);
			// No layout work is done when clamping leaves the toolbar where it was.
			if( pt.X == tb.Left )
				return;
			tb.m_DockLocation = pt;
			tb.Location = pt;
			m_Row.m_Layout.RearrangeHorizontally(tb);
		}

		internal void MoveVertical(NDockingToolbar tb)
		{
			if( m_Row.m_Layout.m_TotalHeight >= m_Dock.Height )
				return;
			Point location = tb.Location;
			Point other;
			Point offset = tb.m_DragOffset;
			// Vertical counterpart: with the mouse at Y=90 and an offset of 10, the target top
			// edge is 80; X stays on the row.
			Point pt = new Point(location.X, m_CurrentPoint.Y - offset.Y);
			if( (m_Direction & Direction.Top) != 0 )
			{
				NDockingToolbar prev = m_Row.GetPrevious(tb);
				if( prev != null )
				{
					other = prev.m_DockLocation;
					if( other.Y >= pt.Y )
						m_Row.Swap(tb, prev);
				}
			}
			else if( (m_Direction & Direction.Bottom) != 0 )
			{
				NDockingToolbar next = m_Row.GetNext(tb);
				if( next != null )
				{
					other = next.m_DockLocation;
					if( pt.Y > other.Y )
						m_Row.Swap(tb, next);
				}
			}
			m_Row.ClampVertical(tb, ref pt);
			if( pt.Y == tb.Top )
				return;
			tb.m_DockLocation = pt;
			tb.Location = pt;
			m_Row.m_Layout.RearrangeVertically(tb);
		}

		internal void UpdateState()
		{
			// Mouse position in dock client coordinates, the same space as the row bounds and
			// toolbar locations.
			m_CurrentPoint = m_Dock.PointToClient(Control.MousePosition);
			m_ChangeRow = false;
			m_Undock = false;
			m_Direction = default(Direction);
			// Direction is a flag set. A diagonal move sets one horizontal and one vertical flag,
			// and no movement leaves it empty, which makes both slide branches skip their swaps.
			if( m_CurrentPoint.X < m_LastPoint.X )
				m_Direction |= Direction.Left;
			if( m_CurrentPoint.X > m_LastPoint.X )
				m_Direction |= Direction.Right;
			if( m_CurrentPoint.Y > m_LastPoint.Y )
				m_Direction |= Direction.Bottom;
			if( m_CurrentPoint.Y < m_LastPoint.Y )
				m_Direction |= Direction.Top;
			m_LastPoint = m_CurrentPoint;

			// While the cursor stays inside its row, neither undock nor row change is flagged.
			if( m_Row.m_Bounds.Contains(m_CurrentPoint) )
				return;
			// leaving the dock area far enough undocks the toolbar
			Rectangle r = new Rectangle(0, 0, m_Dock.Width, m_Dock.Height);
			// Example: a 600x30 dock with margin 20 gives a rectangle from (-20,-20) to (620,50);
			// only a cursor outside it flags undocking.
			r.Inflate(m_Dock.m_UndockMargin, m_Dock.m_UndockMargin);
			if( !r.Contains(m_CurrentPoint) )
			{
				m_Undock = true;
				return;
			}
			r = m_Row.m_Bounds;
			switch( m_Dock.Dock )
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
					// In horizontal docks only vertical motion can change row, and only once the
					// cursor has crossed the row edge in the direction of travel; upward motion is
					// tested first.
					if( (m_Direction & Direction.Top) != 0 )
					{
						m_ChangeRow = r.Top > m_CurrentPoint.Y;
						return;
					}
					if( (m_Direction & Direction.Bottom) != 0 )
					{
						m_ChangeRow = r.Bottom < m_CurrentPoint.Y;
						return;
					}
					break;
				case DockStyle.Left:
				case DockStyle.Right:
					// Vertical docks mirror this on the X axis: a row change needs horizontal
					// motion past the row's left or right edge.
					if( (m_Direction & Direction.Left) != 0 )
					{
						m_ChangeRow = r.Left > m_CurrentPoint.X;
						return;
					}
					if( (m_Direction & Direction.Right) != 0 )
					{
						m_ChangeRow = r.Right < m_CurrentPoint.X;
					}
					break;
			}
		}

		/// <summary>
		/// Same direction calculation as UpdateState, without the undock and row-change decisions;
		/// it also advances m_LastPoint, so the next UpdateState measures from here.
		/// </summary>
		internal void UpdateDirection()
		{
			m_CurrentPoint = m_Dock.PointToClient(Control.MousePosition);
			m_Direction = default(Direction);
			if( m_CurrentPoint.X < m_LastPoint.X )
				m_Direction |= Direction.Left;
			if( m_CurrentPoint.X > m_LastPoint.X )
				m_Direction |= Direction.Right;
			if( m_CurrentPoint.Y > m_LastPoint.Y )
				m_Direction |= Direction.Bottom;
			if( m_CurrentPoint.Y < m_LastPoint.Y )
				m_Direction |= Direction.Top;
			m_LastPoint = m_CurrentPoint;
		}
	}
}
