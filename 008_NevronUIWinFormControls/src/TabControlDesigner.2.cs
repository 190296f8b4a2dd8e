/*
 * Provides design-time behaviour for NTabControl. It accepts only NTabPage children and hides
 * layout properties that do not apply. It wires three things together. Clicking a tab selects that
 * tab's page in the designer. Selecting any control nested in a page brings that page to the
 * front. Removing a page, or the tab control itself, updates tabPages through change
 * notifications. Tab headers and the scroll and close buttons pass mouse input through to the
 * control. Dispose detaches the selection and component-change handlers.
 */
using System;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region TabControlDesigner
	/// <summary>
	/// NTabControl Designer.
	/// </summary>
	internal class TabControlDesigner : NParentControlDesigner
	{
		#region Overriden Methods
		/// <summary>
		/// Init runs before the tab strip is accessed, and the strip is put into design mode so it
		/// reacts to clicks inside the designer.
		/// </summary>
		public override void Initialize(IComponent component)
		{
			base.Initialize(component);

			tabControl = component as NTabControl;
			tabControl.Init();

			tabControl.tabHost.m_TabStrip.MouseDown += new MouseEventHandler(OnTabMouseDown); 
			tabControl.tabHost.m_TabStrip.m_bDesignMode = true;

			selectionService = (ISelectionService)GetService(typeof(ISelectionService));
			selectionService.SelectionChanged += new EventHandler(OnSelectionChanged);

			designerHost = (IDesignerHost)GetService(typeof(IDesignerHost));
			componentChangeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));

			componentChangeService.ComponentRemoving += new ComponentEventHandler(OnComponentRemoving);
			
		}

		protected override bool DrawGrid
		{
			get
			{
				return false;
			}
			set
			{
			}
		}
		
		public override bool CanParent(Control control)
		{
			if (control is NTabPage)
				return true;

			return false;
		}
		/// <summary>
		/// The point arrives in screen coordinates, so each tab and button rectangle is converted
		/// to screen space before testing. A hit hands the mouse to the control instead of the
		/// designer, which lets tabs be switched and scrolled while designing.
		/// </summary>
		protected override bool GetHitTest(Point point)
		{
			foreach (NTab t in tabControl.tabHost.m_TabStrip.m_Tabs)
			{
				Rectangle c = tabControl.tabHost.m_TabStrip.RectangleToScreen(t.m_Bounds);

				if (c.Contains(point))
					return true;
			}

			Rectangle ar = tabControl.tabHost.m_ButtonPanel.RectangleToScreen(tabControl.tabHost.m_ButtonScrollLeft.Bounds);
			if (ar.Contains(point))
				return true;

			ar = tabControl.tabHost.m_ButtonPanel.RectangleToScreen(tabControl.tabHost.m_ButtonScrollRight.Bounds);
			if (ar.Contains(point))
				return true;

			ar = tabControl.tabHost.m_ButtonPanel.RectangleToScreen(tabControl.tabHost.m_ButtonClose.Bounds);
			if (ar.Contains(point))
				return true;

			return base.GetHitTest(point);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (componentChangeService != null)
				{
					componentChangeService.ComponentRemoving -= new ComponentEventHandler(OnComponentRemoving);
				}

				if (selectionService != null)
				{
					selectionService.SelectionChanged -= new EventHandler(OnSelectionChanged);
				}
			}

			base.Dispose ( disposing );
		}

		/// <summary>
		/// These properties are dropped from the property grid for the tab control before the base
		/// filtering runs.
		/// </summary>
		protected override void PreFilterProperties(IDictionary props)
		{
			props.Remove("BackgroundImage");
			props.Remove("DockPadding");
			props.Remove("RightToLeft");
			props.Remove("AutoScroll");
			props.Remove("AutoScrollMinSize");
			props.Remove("AutoScrollMargin");
			base.PreFilterProperties (props);
		}

		#endregion

		#region Private Methods
		private void OnComponentRemoving(object sender, ComponentEventArgs e)
		{
			if (e.Component is NTabPage)
			{
				NTabPage page = e.Component as NTabPage;
				if (tabControl.tabPages.Contains(page))
				{
					// Wrapping the removal in change notifications lets the designer record the
					// change to tabPages for undo and serialization.
					componentChangeService.OnComponentChanging(tabControl, null);
					tabControl.tabPages.Remove(page);
					componentChangeService.OnComponentChanged(tabControl, null, null, null);
				}
			}
			if (e.Component == tabControl)
			{
				// When the tab control itself is removed, its pages are removed and destroyed in
				// reverse order, so removing one does not shift the indices still to be visited.
				for (int i = tabControl.tabPages.Count - 1; i >= 0; i--)
				{
					NTabPage page = tabControl.tabPages[i];
					componentChangeService.OnComponentChanging(tabControl, null);
					tabControl.tabPages.Remove(page);
					designerHost.DestroyComponent(page);
					componentChangeService.OnComponentChanged(tabControl, null, null, null);
				}
			}
		}

		private void OnSelectionChanged(object sender, System.EventArgs e)
		{
			if (tabControl == null)
				return;

			ICollection components = selectionService.GetSelectedComponents();
			int count = components.Count;
			if (count == 0)
				return;

			object[] selectedObjects = new object[count];
			components.CopyTo(selectedObjects, 0);
			for (int i = 0; i < count; i++)
			{				
				Control control = selectedObjects[i] as Control;

				// Only controls nested inside the tab control count, and the tab control and pages
				// themselves are excluded. Each remaining control's nearest NTabPage ancestor
				// becomes the selected tab. If several such controls are selected, the last one
				// processed wins.
				if (control is NTabPage == false && control != tabControl && control != null && tabControl.Contains(control))
				{						
					NTabPage tab = NControlHelper.GetParentOfType(control, typeof(NTabPage)) as NTabPage;
					if (tab != null)
						tabControl.SelectedTab = tab;
				}	
			}
		}

		private void OnTabMouseDown(object sender, MouseEventArgs e)
		{			
			NTabStrip tabStrip = sender as NTabStrip;
			// The clicked tab's m_Param holds its page, and that page becomes the sole designer
			// selection.
			NTab clickedTab = tabStrip.Tabs.TabFromPoint(new Point(e.X, e.Y));
			NTabPage page = clickedTab.m_Param as NTabPage;

			System.Collections.ArrayList components = new System.Collections.ArrayList();
			components.Add(page);
			selectionService.SetSelectedComponents(components);
		}
		#endregion
		
		#region Members

		internal NTabControl tabControl;
		internal ISelectionService selectionService;
		internal IDesignerHost designerHost;
		internal IComponentChangeService componentChangeService;

		#endregion
	}
	#endregion
}
