/*
 * Positions layout targets according to the current orientation. The horizontal pass places items
 * left to right in a single row, separated by their margins, with each item centered vertically
 * within the layout rectangle.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Xml.Schema;
using System.Security.Permissions;
using System.Windows.Forms;

using Nevron.Utility;

 namespace Nevron.UI
{
	#region NOrientationLayoutEngine
	public class NOrientationLayoutEngine : NLayoutEngine
	{
		#region Constructors
		public NOrientationLayoutEngine()
		{
		}
		#endregion

		#region Virtual Methods
		protected virtual void LayoutHorizontal()
		{
			// lay out th items horizontally, in left-to-right fashion
			
			int count = m_arrTargets.Length;

			INLayoutableElement item;
			Size itemSize;
			NPadding itemMargins;

			int x = m_LayoutRect.Left;
			int y = 0;
			int midline = 0;

			for (int i = 0; i < count; i++)
			{
				item = m_arrTargets[i];

				itemSize = item.Size;

				itemMargins = item.Margins;

				// Centers the item between its top and bottom margins. The clamp to zero pins
				// taller items to the top margin. For example, height 30, margins 2 and 2 and an
				// item of 16 give a midline of 5 and y = Top + 7.
				midline = System.Math.Max(0, (m_LayoutRect.Height - itemMargins.Top - itemMargins.Bottom - itemSize.Height) / 2);

				y = m_LayoutRect.Top + midline + itemMargins.Top;

				x += itemMargins.Left;

				item.SetLocation(x, y);

				x += itemSize.Width + itemMargins.Right;
			}
		}
		protected virtual void LayoutVertical()
		{
		}
		#endregion

		#region INLayoutEngine Members
		protected override void PerformLayout()
		{
			// Orientation values other than Horizontal and Vertical perform no layout.
			switch (m_CurrOrientation)
			{
				case Orientation.Horizontal:
					this.LayoutHorizontal();
					break;

				case Orientation.Vertical:
					this.LayoutVertical();
					break;
			}
		}
		#endregion
	}
	#endregion
}
