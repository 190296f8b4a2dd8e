/*
 * Designer for the popup notify component that adds a Preview verb to the design surface. Invoking
 * the verb shows the component stored by Initialize, and does nothing if the component was not a
 * popup notify.
 */
using System;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Controls
{
	#region PopupNotifyDesigner

	internal class PopupNotifyDesigner: ComponentDesigner
	{
		public PopupNotifyDesigner()
		{
		}

		#region Overrides

		public override void Initialize(System.ComponentModel.IComponent component)
		{
			base.Initialize (component);

			this.PopupNotify = component as NPopupNotify;
		}

		public override DesignerVerbCollection Verbs
		{
			get
			{
				// A new verb collection is built on every read.
				DesignerVerbCollection verbs = new DesignerVerbCollection();
				
				DesignerVerb dv = new DesignerVerb("Preview", new EventHandler(this.OnPreviewRequested));
				verbs.Add(dv);	
				
				return verbs;
			}
		}

		#endregion

		#region Event Handlers

		private void OnPreviewRequested(object sender, EventArgs e)
		{
			if(PopupNotify == null)
				return;
			
			PopupNotify.Show();		
		}

		#endregion

		#region Fields

		internal NPopupNotify PopupNotify;

		#endregion
	}

	#endregion
}
