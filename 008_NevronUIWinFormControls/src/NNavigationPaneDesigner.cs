/*
 * Adds design-time support for a navigation pane. An Add Band verb creates a band through the
 * designer host and adds it to the pane's controls, and hit testing hands clicks on the pane's
 * strip to the control.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.Xml.Serialization;
using Nevron.Utility;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Defines the design time behavior of the NNavigationPane
	/// </summary>
	class NNavigationPaneDesigner : NControlDesigner
	{
		internal NNavigationPane m_NavigationPane;

		#region Initialization
		public override void Initialize(IComponent component)
		{
			base.Initialize (component);
			
			this.m_NavigationPane = component as NNavigationPane;
		}
		#endregion

		#region Verbs
		public override DesignerVerbCollection Verbs
		{
			get
			{
				DesignerVerbCollection verbs = new DesignerVerbCollection();
				EventHandler handler = new EventHandler(this.OnAddBand);
				DesignerVerb verb = new DesignerVerb("Add Band", handler);
				verbs.Add(verb);
				return verbs;
			}
		}
		#endregion

		#region Hit Testing
		/// <summary>
		/// The strip bounds are in pane coordinates and the point is in screen coordinates, so the
		/// bounds are converted first; returning true lets the control handle the mouse there.
		/// </summary>
		protected override bool GetHitTest(Point point)
		{
			if (this.m_NavigationPane == null)
				return base.GetHitTest (point);

			if (this.m_NavigationPane.RectangleToScreen (this.m_NavigationPane.m_Strip.Bounds).Contains(point))
				return true;

			return base.GetHitTest (point);
		}
		#endregion

		#region Event Handling
		private void OnAddBand(object sender, EventArgs e)
		{
			// Get the designer host
			IDesignerHost host = this.GetService(typeof(IDesignerHost)) as IDesignerHost;
			if(host == null)
				return;

			// Create the new component
			NNavigationPaneBand newCommand = host.CreateComponent(typeof(NNavigationPaneBand)) as NNavigationPaneBand;
			if (newCommand == null)
				return;

			this.m_NavigationPane.Controls.Add (newCommand);
		}
		private void OnNoOperation(object sender, EventArgs e)
		{
		}
		#endregion
	}
}
