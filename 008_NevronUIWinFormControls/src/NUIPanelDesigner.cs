/*
 * Design-time support for NUIPanel. Initialize keeps the panel and checks the license: in
 * dependent licensed evaluation mode it shows an error and disposes the designer. GetHitTest
 * returns true for points on the panel's visible scroll bars, so the control gets those clicks at
 * design time.
 */
namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing;

	using Nevron.Utility;
	using Nevron.UI;

	internal class NUIPanelDesigner : System.Windows.Forms.Design.ScrollableControlDesigner
	{
		public override void Initialize(IComponent component)
		{
			base.Initialize(component);

			m_Panel = component as NUIPanel;

			NProduct product = NLicenseManager.Instance.UserInterface;
			if (product.DependentLicensedMode && product.EvaluationMode)
				this.ShowLicenseError();
		}

		protected override bool GetHitTest(Point point)
		{
			// Without a panel parent there is no way to map the panel's bounds to the screen, so
			// the base rule decides.
			if (this.m_Panel == null || this.m_Panel.Parent == null)
				return base.GetHitTest(point);

			// The scroll bar bounds are relative to the panel, so adding the panel's screen origin
			// puts them in the screen coordinates that point uses.
			Rectangle rect = this.m_Panel.Parent.RectangleToScreen(this.m_Panel.Bounds);

			if(this.m_Panel.m_UIHost.m_HScrollBar.Visible)
			{
				Rectangle watermarkRect = this.m_Panel.m_UIHost.m_HScrollBar.Bounds;
				watermarkRect.X += rect.Left;
				watermarkRect.Y += rect.Top;
				if (watermarkRect.Contains(point))
					return true;
			}

			if(this.m_Panel.m_UIHost.m_VScrollBar.Visible)
			{
				Rectangle watermarkRect = this.m_Panel.m_UIHost.m_VScrollBar.Bounds;
				watermarkRect.X += rect.Left;
				watermarkRect.Y += rect.Top;
				if (watermarkRect.Contains(point))
					return true;
			}
			
			return base.GetHitTest(point);
		}

		internal void ShowLicenseError()
		{
			this.DisplayError(new Exception("Unauthorized access to design-time support. You should have a valid license for Nevron User Interface!"));
			this.Dispose();
		}

		#region Fields
		internal NUIPanel
			m_Panel;
		#endregion
	}
}
