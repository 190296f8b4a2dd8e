using System;
using System.Drawing;
namespace Nevron.UI.WinForm.Controls
{
#region Inner Types

/// <summary>
/// Positions and sizes the toolbars of one row inside an NToolbarDock; the measure totals are
/// rebuilt by GatherMeasureInfo on every PerformLayout.
/// </summary>
internal class ToolbarRowLayout
{
	#region Constructors

	internal ToolbarRowLayout( DockingToolbarRow row)
	{
		m_Row = row;
		m_Dock = row.ParentDock;
	}

	#endregion

	#region Layout

	#region Internal

	internal void RearrangeHorizontally(NDockingToolbar start)
	{
		// A row with one toolbar or none has no neighbours to move aside.
		if(m_Row.VisibleCount <= 1)
			return;

		NDockingToolbar tbar;
		NDockingToolbar left;
		NDockingToolbar right;
		Point p;

		// Only X changes below; the Y from start.Top is carried along unused.
		Point pt = new Point(0, start.Top);

		//find the first element 
		int index = m_Row.m_Toolbars.IndexOf(start);

		//try to make space for the control being rearranged by moving the toolbars
		//at its left as much to the left as possible
		for(int i = index - 1; i >= 0; i--)
		{
			tbar = m_Row.m_Toolbars[i] as NDockingToolbar;

			//remove space between toolbars if possible
			if(tbar.Visible)
			{
				p = tbar.m_DefaultLocation;
				right = m_Row.GetNext(tbar);
				left = m_Row.GetPreviousVisible(tbar);

				//apply standard algorithm for toolbar left placement
				pt.X = Math.Min(right.Left - tbar.Width, p.X);

				//if there is toolbar at the left intersection
				if(left != null && left.Right > pt.X)
				{
					//try to move this toolbar out of the left toolbar
					pt.X = Math.Min(right.Left - tbar.Width, left.Right);
				}

				// Clamps to the dock's left edge, so toolbars may still overlap once the row runs
				// out of room on the left.
				pt.X = Math.Max(0, pt.X);

				tbar.Left = pt.X;
			}
		}

		//let the space for the control being rearranged by moving the toolbars
		//at its right as much to the right as possible
		for(int i = index + 1; i < m_Row.m_Toolbars.Count; i++)
		{
			tbar = m_Row.m_Toolbars[i] as NDockingToolbar;

			//remove space between toolbars if possible
			if(tbar.Visible)
			{
				p = tbar.m_DefaultLocation;
				right = m_Row.GetNext(tbar);
				left = m_Row.GetPreviousVisible(tbar);

				//apply standard algorithm for toolbar left placement
				pt.X = Math.Max(left.Right, p.X);

				//if there is toolbar at the left intersection
				if(right != null && right.Left < pt.X + tbar.Width)
				{
					//try to move this toolbar out of the left toolbar
					pt.X = left.Right;
				}

				// Clamps so the toolbar never runs past the dock's right edge; near that edge it
				// may still overlap its left neighbour.
				pt.X = Math.Min(m_Dock.Width - tbar.Width, pt.X);

				tbar.Left = pt.X;
			}
		}
	}

	internal void RearrangeVertically(NDockingToolbar start)
	{
		// Unlike the horizontal case this checks the list count, so hidden toolbars still count
		// toward leaving early.
		if(m_Row.m_Toolbars.Count == 1)
			return;

		NDockingToolbar tbar;
		NDockingToolbar up;
		NDockingToolbar down;
		Point p;

		Point pt = new Point(0, start.Top);

		//find the first element 
		int index = m_Row.m_Toolbars.IndexOf(start);

		//try to make space for the control being rearranged by moving the toolbars
		//at its left as much to the left as possible
		for(int i = index - 1; i >= 0; i--)
		{
			tbar = m_Row.m_Toolbars[i] as NDockingToolbar;

			//remove space between toolbars if possible
			if(tbar.Visible)
			{
				p = tbar.m_DefaultLocation;
				down = m_Row.GetNext(tbar);
				up = m_Row.GetPreviousVisible(tbar);

				//apply standard algorithm for toolbar left placement
				pt.Y = Math.Min(down.Top - tbar.Height, p.Y);

				//if there is toolbar at the left intersection
				if(up != null && up.Bottom > pt.Y)
				{
					//try to move this toolbar out of the left toolbar
					pt.Y = Math.Min(down.Top - tbar.Height, up.Bottom);
				}

				// Keeps the toolbar from moving above the top of the dock.
				pt.Y = Math.Max(pt.Y, 0);

				tbar.Top = pt.Y;
			}
		}

		//let the space for the control being rearranged by moving the toolbars
		//at its right as much to the right as possible
		for(int i = index + 1; i < m_Row.m_Toolbars.Count; i++)
		{
			tbar = m_Row.m_Toolbars[i] as NDockingToolbar;

			//remove space between toolbars if possible
			if(tbar.Visible)
			{
				p = tbar.m_DefaultLocation;
				down = m_Row.GetNext(tbar);
				up = m_Row.GetPreviousVisible(tbar);

				//apply standard algorithm for toolbar left placement
				pt.Y = Math.Max(up.Bottom, p.Y);

				//if there is toolbar at the left intersection
				if(down != null && down.Top < pt.Y + tbar.Height)
				{
					//try to move this toolbar out of the left toolbar
					pt.Y = up.Bottom;
				}

				// Keeps the toolbar from running past the bottom of the dock.
				pt.Y = Math.Min(m_Dock.Height - tbar.Height, pt.Y);

				tbar.Top = pt.Y;
			}
		}
	}

	/// <summary>
	/// Places toolbars from the last to the first, so each one ends where the one to its right
	/// begins; pr starts at the dock width.
	/// </summary>
	internal void LayoutHorizontally()
	{
		Point pt = new Point(0, m_Row.m_Bounds.Y);
		int pr = m_Dock.Width;

		NDockingToolbar tbar;
		Point p;
		for(int i = m_Row.m_Toolbars.Count - 1; i >= 0; i--)
		{
			tbar = m_Row.m_Toolbars[i] as NDockingToolbar;

			if(tbar.Visible)
			{	
				// Lower bound for this toolbar's Left; it takes precedence over the right limit
				// when the two conflict.
				int left = m_Row.GetWidthBefore(tbar);

				p = tbar.m_DefaultLocation;

				//determine the actual bounds of the bands in the row
				pt.X = Math.Min(pr - tbar.Width, p.X);
				pt.X = Math.Max(left, pt.X);

				tbar.Left = pt.X;
				
				// Hidden toolbars leave pr unchanged, so they take no space in the row.
				pr = tbar.Left;
			}
		}
	}

	/// <summary>
	/// Vertical form of LayoutHorizontally, packing from the bottom of the dock upward.
	/// </summary>
	internal void LayoutVertically()
	{
		Point pt = new Point(m_Row.m_Bounds.Left, 0);
		int pr = m_Dock.Height;

		NDockingToolbar tbar;
		Point p;
		for(int i = m_Row.m_Toolbars.Count - 1; i >= 0; i--)
		{
			tbar = m_Row.m_Toolbars[i] as NDockingToolbar;

			if(tbar.Visible)
			{	
				int left = m_Row.GetHeightBefore(tbar);

				p = tbar.m_DefaultLocation;

				//determine the actual bounds of the bands in the row
				pt.Y = Math.Min(pr - tbar.Height, p.Y);
				pt.Y = Math.Max(left, pt.Y);

				tbar.Top = pt.Y;
				
				pr = tbar.Top;
			}
		}
	}

	#endregion

	#endregion

	#region OnMeasure

	#region Internal

	/// <summary>
	/// Positive diffSize is spare width, given out from the first toolbar on, each capped at its
	/// maximum width. For example, dock 500, total 420, first toolbar 100 with max 150: it grows to
	/// 150 and 30 is left for the next.
	/// </summary>
	internal void MeasureHorizontally()
	{
		int diffSize = m_Dock.Width - m_TotalWidth;


		NDockingToolbar tbar;
		Size minSize, maxSize;
		int newWidth;

		//the toolbar is larger then allowed 
		if(diffSize > 0)
		{
			for(int i = 0; i < m_Row.m_Toolbars.Count && diffSize > 0; i++)
			{
				tbar = m_Row.m_Toolbars[i] as NDockingToolbar;
				maxSize = tbar.m_OldSize;

				//caclulate the desired size
				newWidth = Math.Min(maxSize.Width, tbar.Width + diffSize);
				diffSize -= newWidth - tbar.Width;
				tbar.Width = newWidth;
				// Each toolbar lays out its own contents again after its width changes.
				tbar.m_Layout.Arrange();
			}
		}
		else //the toolbar should be narrowed in order to fit the allowed size
		{
			// Negative diffSize is excess width, taken from the last toolbar back, each kept at
			// least at its minimum width. The loop also runs when diffSize is zero, where it
			// changes nothing.
			for(int i = m_Row.m_Toolbars.Count - 1; diffSize <= 0 && i >= 0; i--)
			{
				tbar = m_Row.m_Toolbars[i] as NDockingToolbar;
				minSize = tbar.m_MinSize;

				//caclulate the desired size
				newWidth = Math.Max(minSize.Width, tbar.Width + diffSize);
				diffSize += tbar.Width - newWidth;
				tbar.Width = newWidth;
				tbar.m_Layout.Arrange();
			}
		}
	}

	/// <summary>
	/// Vertical form of MeasureHorizontally, using heights and m_TotalHeight.
	/// </summary>
	internal void MeasureVertically()
	{
		int diffSize = m_Dock.Height - m_TotalHeight;


		NDockingToolbar tbar;
		Size minSize, maxSize;
		int newHeight;

		//the toolbar is larger then allowed 
		if(diffSize > 0)
		{
			//distribute extra ration from top to bottom
			for(int i = 0; i < m_Row.m_Toolbars.Count && diffSize > 0; i++)
			{
				tbar = m_Row.m_Toolbars[i] as NDockingToolbar;
				maxSize = tbar.m_OldSize;

				//caclulate the desired size
				newHeight = Math.Min(maxSize.Height, tbar.Height + diffSize);
				diffSize -= newHeight - tbar.Height;
				tbar.Height = newHeight;
				tbar.m_Layout.Arrange();
			}
		}
		else //the toolbar should be narrowed in order to fit the allowed size
		{
			for(int i = m_Row.m_Toolbars.Count - 1; diffSize <= 0 && i >= 0; i--)
			{
				tbar = m_Row.m_Toolbars[i] as NDockingToolbar;
				minSize = tbar.m_MinSize;

				//caclulate the desired size
				newHeight = Math.Max(minSize.Height, tbar.Height + diffSize);
				diffSize += tbar.Height - newHeight;
				tbar.Height = newHeight;
				tbar.m_Layout.Arrange();
			}
		}
	}

	#endregion

	#region PerformLayout

    /// <summary>
    /// Measures first so the totals are current, then sizes and places the toolbars along the dock
    /// edge; Fill and None docks are not laid out.
    /// </summary>
    internal void PerformLayout()
    {
        // DO NOT GATHER PREFERRED SIZE INFO IF WE'RE IN MIDST OF TOOLBAR
        // REMOVAL
        if (m_Dock.m_iSuspendCount > 0)
            return;


        // Must run before the measure step, which reads m_TotalWidth or m_TotalHeight.
        GatherMeasureInfo();

        switch (m_Dock.Dock)
        {
            default:
                return;

            case (System.Windows.Forms.DockStyle.Top):
            case (System.Windows.Forms.DockStyle.Bottom):

                MeasureHorizontally();
                LayoutHorizontally();

                return;

            case System.Windows.Forms.DockStyle.Left:
            case System.Windows.Forms.DockStyle.Right:

                MeasureVertically();
                LayoutVertically();
                return;

        }
    }

    /// <summary>
    /// Sums the sizes of visible toolbars only. m_MaxWidth and m_MaxHeight are not reset here, so
    /// they only ever grow across calls.
    /// </summary>
    internal void GatherMeasureInfo()
	{
		m_TotalWidth = 0;
		m_TotalHeight = 0;
		m_PreferredWidth = 0;
		m_MinWidth = 0;


		Size maxSz;
		Size minSz;
		Point pt;
		int count = m_Row.m_Toolbars.Count;
		for(int i = 0; i < count; i++)
		{
			NDockingToolbar tbar = m_Row.m_Toolbars[i] as NDockingToolbar;
			
			if(tbar.Visible)
			{
				maxSz = tbar.m_OldSize;
				minSz = tbar.m_MinSize;
				pt = tbar.m_DefaultLocation;

			
				m_TotalWidth += tbar.Width;
				m_TotalHeight += tbar.Height;

				m_MinWidth += minSz.Width;
				m_PreferredWidth += maxSz.Width;

				m_MaxWidth = Math.Max(m_MaxWidth, tbar.Width);
				m_MaxHeight = Math.Max(m_MaxHeight, tbar.Height);

				//arrangemnet of toolbars can be performed 
				switch (m_Dock.Dock)
				{
					case System.Windows.Forms.DockStyle.Top:
					case System.Windows.Forms.DockStyle.Bottom:
						// Each visible toolbar overwrites these flags, so they describe only the
						// last visible toolbar, and they are set only for Top or Bottom docks.
						m_LocationChanged = tbar.Left != pt.X;
						m_SizeChanged = (tbar.Width != maxSz.Width);
						break;
				}

			}
		}
	}

	#endregion

	#endregion

	#region Fields

	[NonSerialized]
	internal DockingToolbarRow m_Row;
	[NonSerialized]
	internal NToolbarDock m_Dock;

	//measure information
	[NonSerialized]
	internal int m_TotalWidth;
	[NonSerialized]
	internal int m_TotalHeight;
	[NonSerialized]
	internal int m_MinWidth;
	[NonSerialized]
	internal int m_PreferredWidth;
	[NonSerialized]
	internal int m_MaxWidth;
	[NonSerialized]
	internal int m_MaxHeight;
	[NonSerialized]
	internal Size m_Extent;
	[NonSerialized]
	internal bool m_LocationChanged;
	[NonSerialized]
	internal bool m_SizeChanged;

	#endregion

}
#endregion
}
