/*
 * Supplies the toolbar's design-time behaviour. Two designer verbs add a plain command or a combo
 * box command to the toolbar inside a designer transaction. Selection tracking remembers the
 * command that is the primary designer selection. Initialize subscribes to selection changes and
 * Dispose unsubscribes, so the handler lives only as long as the designer. Hit testing lets the
 * toolbar take a design-time click only when a command lies under the point, and the toolbar's
 * commands are reported as its associated components.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms.Design;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	// Summary:
	//		Designer class for NToolbar.
	internal class NToolbarDesigner : NEntryContainerDesigner
	{
		#region Handlers

		#region Verb Handlers
		private void OnAddSimpleCommand(object sender, EventArgs e)
		{
			if (m_ToolBar == null)
				return;

			IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost;
			// The changing and changed notifications bracket the collection edit inside one
			// transaction, so the designer records adding the command as a single change of the
			// toolbar.
			DesignerTransaction transaction = host.CreateTransaction("Add Command");
			IComponentChangeService service1 = GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			service1.OnComponentChanging(m_ToolBar, null);
			// CreateComponent sites the new command in the designer container, so it gets a name
			// and is serialized like any component before it joins the toolbar's collection.
			NCommand simpleCommand = host.CreateComponent(typeof(NCommand)) as NCommand;
			m_ToolBar.Commands.Add(simpleCommand);
			service1.OnComponentChanged(m_ToolBar, null, null, null);
			transaction.Commit();
		}

		private void OnAddComboBoxCommand(object sender, EventArgs e)
		{
			if (m_ToolBar == null)
				return;

			IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost;
			DesignerTransaction transaction = host.CreateTransaction("Add ComboBoxCommand");
			IComponentChangeService service1 = GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			service1.OnComponentChanging(m_ToolBar, null);
			NComboBoxCommand comboBoxSimpleCommand = host.CreateComponent(typeof(NComboBoxCommand)) as NComboBoxCommand;
			m_ToolBar.Commands.Add(comboBoxSimpleCommand);
			service1.OnComponentChanged(m_ToolBar, null, null, null);
			transaction.Commit();
		}
		#endregion

		#region Selection Handlers and Related
		private void OnSelectionChanged(object sender, EventArgs e)
		{
			// The previous selection is cleared first, so when the new primary selection is not a
			// command the designer holds no selected command.
			ResetLastSelection();

			ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
			if (selectionService == null)
				return;

			NCommand simpleCommand = selectionService.PrimarySelection as NCommand;
			if (simpleCommand == null)
				return;

			m_SelectedCommand = simpleCommand;
		}

		internal void ResetLastSelection()
		{
			if (m_SelectedCommand == null)
				return;

			// Auto expand is turned off and the area the command occupies on its parent is
			// invalidated so it repaints; a command with no parent is only reset.
			m_SelectedCommand.m_AutoExpand = false;
			if (m_SelectedCommand.m_Parent != null)
				m_SelectedCommand.m_Parent.Invalidate(m_SelectedCommand.m_State.AbsoluteBounds, true);

			m_SelectedCommand = null;
		}
		#endregion

		#endregion

		#region Class Methods

		#region Constructors and Destructors
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
				// This matches the subscription made in Initialize, so a disposed designer no
				// longer receives selection events.
				if (selectionService != null)
					selectionService.SelectionChanged -= new EventHandler(OnSelectionChanged);
			}
			base.Dispose(disposing);
		}
		#endregion

		public override void Initialize(IComponent component)
		{
			base.Initialize(component);

			// m_ToolBar stays null when the component is not an NToolbar, and then each member
			// falls back to the base behaviour or does nothing.
			m_ToolBar = component as NToolbar;

			ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
			if (selectionService != null)
				selectionService.SelectionChanged += new EventHandler(OnSelectionChanged);
		}
		#endregion

		#region Properties


		public override ICollection AssociatedComponents
		{
			get
			{
				if (!(m_ToolBar == null))
					return m_ToolBar.Commands;
				return base.AssociatedComponents;
			}
		}

		protected override bool GetHitTest(Point point)
		{
			if (m_ToolBar == null)
				return base.GetHitTest(point);

			Point clientPoint = m_ToolBar.PointToClient(point);
			// Commands is indexed by a client point; a non-null result means a command lies under
			// the pointer, so only clicks on commands go to the toolbar at design time.
			return m_ToolBar.Commands[clientPoint] != null;
		}

		public override Control Control
		{
			get
			{
				if (m_ToolBar == null)
					return base.Control;
				else
					return m_ToolBar;
			}
		}
		#endregion

		#region Methods

		#region Overrides

		#region Properties
		protected override void PreFilterProperties(System.Collections.IDictionary props)
		{
			// Removing these entries hides the listed properties from the property grid before the
			// base filtering runs.
			props.Remove("ContextMenu");
			props.Remove("CausesValidation");
			props.Remove("TabStop");
			props.Remove("TabIndex");
			props.Remove("ImeMode");
			props.Remove("RightToLeft");
			props.Remove("ForeColor");
			props.Remove("BackColor");
			props.Remove("Cursor");
			props.Remove("BackgroundImage");
			base.PreFilterProperties(props);
		}
		#endregion

		#region Design-Time Verbs
		public override DesignerVerbCollection Verbs
		{
			get
			{
				// A new collection is built on each read, holding one verb per handler in a fixed
				// order.
				DesignerVerbCollection verbs = new DesignerVerbCollection();

				DesignerVerb verb;
				EventHandler handler;

				handler = new EventHandler(OnAddSimpleCommand);
				verb = new DesignerVerb("Add Command", handler);
				verbs.Add(verb);

				handler = new System.EventHandler(OnAddComboBoxCommand);
				verb = new DesignerVerb("Add ComboBoxCommand", handler);
				verbs.Add(verb);

				return verbs;
			}
		}
		#endregion

		#endregion

		#endregion

		#region Class Fields
		// Summary:
		//		Holds the associated control		
		internal NToolbar m_ToolBar;
		// Summary:
		//		Holds the last selected command
		internal NCommand m_SelectedCommand;
		#endregion
	}
}
