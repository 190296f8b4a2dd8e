/*
 * Designer for the explorer bar: while its scroll bar is visible, design-time mouse hits go to the
 * control only over the scroll bar, so the bar can be scrolled on the design surface.
 */
using System;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	#region ExplorerBarDesigner

	internal class ExplorerBarDesigner : NParentControlDesigner
	{
		#region Overriden methods

		public override void Initialize(System.ComponentModel.IComponent component)
		{
			base.Initialize (component);

			this.ExplorerBar = component as NExplorerBar;
					}

		protected override bool GetHitTest(Point point)
		{
			if (this.ExplorerBar == null || !this.ExplorerBar.m_Scroll.Visible)
				return base.GetHitTest (point);

			// The hit point arrives in screen coordinates, so the scroll bar bounds are converted
			// before the test.
			return this.ExplorerBar.RectangleToScreen
				(this.ExplorerBar.m_Scroll.Bounds).Contains(point);
		}

		#endregion

		#region Fields

		internal NExplorerBar ExplorerBar;

		#endregion
	}

	#endregion
}
