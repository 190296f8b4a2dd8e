using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.Utility;
using Nevron.UI.WinForm.Docking;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A list box that selects all items up to the one under the mouse.
	/// </summary>
	[ToolboxItem(false)]
	[EditorBrowsable(EditorBrowsableState.Never)]
	[LicenseProvider(typeof(l11IIIII))]
	public class NRangeSelectListBox : NListBox
	{
		public NRangeSelectListBox()
		{
			// MultiSimple lets several items be selected at once so a whole prefix can be
			// highlighted; not being Selectable keeps focus elsewhere.
			SelectionMode = SelectionMode.MultiSimple;
			SetStyle(ControlStyles.Selectable, false);
		}

		#region Constants
		private const int WM_MOUSEACTIVATE = 0x0021;
		private const int WM_LBUTTONDOWN = 0x0201;
		private const int MA_NOACTIVATE = 3;
		#endregion

		#region Overrides
		
		// overrides 
		protected override void OnMouseMove(MouseEventArgs e)
		{
			// Hovering index 3 in a list of 6 selects 0..3 and clears 4..5. If no item is under
			// the mouse the index is -1, so nothing is newly selected; clearing then starts at 0
			// and removes every selection.
			int index = IndexFromPoint(e.X, e.Y);
			
			SelectRange(0, index);
			// When the hovered item is the last one there is nothing after it to clear.
			if(index <= Items.Count - 2)
				UnselectRange(index + 1, Items.Count - 1);

			base.OnMouseMove (e);
		}
		protected override void OnMouseDown(MouseEventArgs e)
		{
		}

		protected override void WndProc(ref Message m)
		{
			switch(m.Msg)
			{
				case WM_MOUSEACTIVATE:
					// MA_NOACTIVATE keeps a click from activating this window, so the window that
					// owns focus stays active.
					m.Result = (IntPtr)MA_NOACTIVATE;
					break;
				case WM_LBUTTONDOWN:
					break;
				default : 
					base.WndProc (ref m);
					break;
			}
		}

		#endregion

		#region Implementation
		/// <summary>
		/// Select a range of items
		/// </summary>
		/// <param name="start"></param>
		/// <param name="end"></param>
		internal void SelectRange(int start, int end)
		{
			// Both ends are clamped to the valid item range, so an out-of-range or empty range
			// does nothing; the checks skip items already in the wanted state.
			start = Math.Max(0, start);
			end = Math.Min(end, Items.Count - 1);
            
			for(int i = start; i <= end; i++)
			{
				if(!GetSelected(i))
					SetSelected(i, true);
			}
		}

		/// <summary>
		/// Unselect a range of items
		/// </summary>
		/// <param name="start"></param>
		/// <param name="end"></param>
		internal void UnselectRange(int start, int end)
		{
			start = Math.Max(0, start);
			end = Math.Min(end, Items.Count - 1);

			for(int i = start; i <= end; i++)
			{
				if(GetSelected(i))
					SetSelected(i, false);
			}
		}

		internal int VisibleItemCount
		{
			get
			{
				// Get top index
				int top = TopIndex;
                
				// Get the displayrectangle
				Rectangle displayRectangle = DisplayRectangle;

				// We don't use the bottom of the display rectangle because
				// it might be a partial item that is displayed. We only 
				// want full items. Instead we always use the point one pixel 
				// up from the bottom, where the last full item will reside
				Point lowerPoint = new Point(displayRectangle.Left + 1, displayRectangle.Bottom - 2);
                
                
				// Get the index of the item closest to the lowerpoint
				int bottomIndex = IndexFromPoint(lowerPoint);
                
				// Return -1 if there is no item at the point
				if (bottomIndex == -1)
					return -1;
                
				// This is quite simple now, perform the calculation
				return (bottomIndex - top + 1);
			}
		}

		internal int BottomIndex
		{
			get
			{
				// Get the displayrectangle
				Rectangle displayRectangle = DisplayRectangle;

				// We don't use the bottom of the display rectangle because
				// it might be a partial item that is displayed. We only 
				// want full items. Instead we always use the point one pixel 
				// up from the bottom, where the last full item will reside
				Point lowerPoint = new Point(displayRectangle.Left + 1, displayRectangle.Bottom - 2);
                
				// Get the index of the item closest to the lowerpoint
				int bottomIndex = IndexFromPoint(lowerPoint);
				// Return -1 if there is no item at the point
				if (bottomIndex == -1)
					return -1;
                
				// This is the index of the last fully visible item, or -1 when no item is at that
				// point.
				return bottomIndex;
			}
		}
		#endregion
	}
}
