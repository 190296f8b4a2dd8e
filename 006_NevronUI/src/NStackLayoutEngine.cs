using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// Stack layout engine class.
	/// </summary>
	public class NStackLayoutEngine : NLayoutEngine	
	{
		#region Constructors
		/// <summary>
		/// Default constructor for a stack layout engine.
		/// </summary>
		public NStackLayoutEngine()
		{
		}
		/// <summary>
		/// Constructor for a stack layout engine.
		/// </summary>
		public NStackLayoutEngine(Orientation orientation)
		{
			m_Orientation = orientation;
		}
		#endregion


		#region Protected Methods

		/// <summary>
		/// Performs the actual layout.
		/// </summary>
		protected override void PerformLayout()
		{
			switch(m_Orientation)
			{
				case Orientation.Horizontal:
					LayoutHorizontal();
					break;
				case Orientation.Vertical:
					LayoutVertical();
					break;
			}
		}
		/// <summary>
		/// Lays out all the elements horizontaly.
		/// </summary>
		protected virtual void LayoutHorizontal()
		{			
			int count = m_arrTargets.Length;

			INLayoutableElement layoutElement = null;

			int currX   = m_LayoutRect.Left;
			int top     = m_LayoutRect.Top;
			int currY   = 0;

			int w = 0;
			int h = 0;
			int deltaVert = 0;

			for(int i=0; i<count; i++)
			{
				layoutElement = m_arrTargets[i];

				if(layoutElement != null)
				{
					// calc width and height
					Size size = layoutElement.Size;
					NPadding margins = layoutElement.Margins;
					
					w = size.Width;
					h = size.Height;

					// Elements are centred vertically in the space left after their margins; an
					// element taller than that space sits at the top margin.
					deltaVert = Math.Max(0, m_LayoutRect.Height - margins.Top - margins.Bottom - h)/2;

					// center vertically within the layout rectangle
					currY = top + deltaVert + margins.Top;

					currX = currX + margins.Left;

					layoutElement.SetLocation(currX, currY); 

					// The next element starts after this one's width and right margin; margins of
					// neighbours add together rather than overlap.
					currX += w + margins.Right;
				}
			}
		}
		/// <summary>
		/// Lays out all the elements verticaly(from top to bottom).
		/// </summary>
		protected virtual void LayoutVertical()
		{
			int count = m_arrTargets.Length;

			INLayoutableElement layoutElement = null;

			int selfWHalfs = 0;

			int left    = m_LayoutRect.Left;
			int currX   = 0;
			int currY   = m_LayoutRect.Top;

			int w = 0;
			int h = 0;
			int deltaHorz = 0;

			for(int i=0; i<count; i++)
			{
				layoutElement = m_arrTargets[i];

				if(layoutElement != null)
				{
					// calc width and height
					Size size = layoutElement.Size;
					NPadding margins = layoutElement.Margins;
					
					w = size.Width;
					h = size.Height;

					// Elements are centred horizontally in the space left after their margins,
					// never shifted left of the left margin.
					deltaHorz = Math.Max(0, m_LayoutRect.Width - margins.Left - margins.Right - w)/2;

					selfWHalfs = deltaHorz + margins.Left;

					// center horizontally within the layout rectangle
					currX = left + selfWHalfs;

					currY = currY + margins.Top;

					Point location = new Point(currX, currY);

					// An element already at its place is not moved, but a nested container is told
					// to lay itself out again instead.
					if(layoutElement.Location == location)
					{
						if(layoutElement is INLayoutContainer)
							(layoutElement as INLayoutContainer).PerformLayout();
					}
					else
					{
						layoutElement.SetLocation(currX, currY); 
					}

					currY += h + margins.Bottom;
				}
			}
		}

		#endregion

		#region Properties
		/// <summary>
		/// Gets/Sets the orientation of the layout.
		/// </summary>
		public Orientation Orientation
		{
			get
			{ 
				return m_Orientation; 
			}
			set
			{
				m_Orientation = value;
			}
		}
		#endregion

		#region Data
		internal Orientation	m_Orientation;
		#endregion
	}
}
