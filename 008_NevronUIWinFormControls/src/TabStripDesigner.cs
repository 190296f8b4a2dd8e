/*
 * Provides design-time support for NTabStrip. Only clicks on a tab reach the strip. The selection
 * rules allow moving the strip and, unless TabFitMode is Shrink, resizing it along the axis the
 * tabs run. For example, a Left-aligned strip gets top and bottom sizing, while any other
 * alignment gets left and right sizing.
 */
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region TabStripDesigner

	internal class TabStripDesigner : ControlDesignerBase
	{
		#region Overriden Methods
		public override void Initialize(IComponent component)
		{
			base.Initialize (component);

			tabStrip = component as NTabStrip;
		}

		/// <summary>
		/// The designer passes a screen point, which is converted to strip coordinates. Empty strip
		/// area returns false, so the designer keeps handling clicks there.
		/// </summary>
		protected override bool GetHitTest(Point point)
		{
			if (tabStrip == null)
				return base.GetHitTest (point);

			Point client = tabStrip.PointToClient(point);
			NTab tab = tabStrip.Tabs.TabFromPoint(client);

			if (tab == null)
				return false;

			return true;
		}

		public override SelectionRules SelectionRules
		{
			get
			{
				if (tabStrip == null)
					return base.SelectionRules;

				SelectionRules rules = SelectionRules.Moveable | SelectionRules.Visible;

				switch (tabStrip.TabAlign)
				{
					case TabAlign.Left:
					case TabAlign.Right:
						// Shrink mode sizes the strip to its tabs, so no resize handles are
						// offered in that mode.
						if (tabStrip.TabFitMode != TabFitMode.Shrink)
							rules |= SelectionRules.TopSizeable | SelectionRules.BottomSizeable;
						break;

					default:
						if (tabStrip.TabFitMode != TabFitMode.Shrink)
							rules |= SelectionRules.LeftSizeable | SelectionRules.RightSizeable;
						break;
				}
				
				return rules;
			}
		}
		#endregion

		#region Fields
		internal NTabStrip tabStrip;
		#endregion
	}

	#endregion
}
