/*
 * Design-time support for toolbar commands. On initialize it records the command and subscribes to
 * the selection service. For ordinary commands it offers verbs that add a child button command or
 * a combo box command. Each verb runs inside a designer transaction, reports the command bar root
 * as changing and changed, and reopens the parent's dropdown so the new child is shown. For
 * control-host commands it drops properties that do not apply. Selection changes turn off helper
 * drawing on the previously selected command and remember the new one.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Designer for commands hosted in toolbars.
	/// </summary>
	internal class NToolbarCommandDesigner : ComponentDesigner
	{
		#region Fields

		/// <summary>
		/// Null when the component is not an NCommand; both add handlers then return at once.
		/// </summary>
		internal NCommand m_Command;
		//the last selected command
		internal NCommand m_LastCommand;

		#endregion

		#region Public

		public override void Initialize(IComponent component)
		{
			base.Initialize (component);

			// get the associated command
			m_Command = component as NCommand;

			// hook to the selection changed event
			ISelectionService selSrv = GetService(typeof(ISelectionService)) as ISelectionService;
			if(selSrv != null)
			{
				selSrv.SelectionChanged +=new EventHandler(OnSelectionChanged);
			}
		}

		/// <summary>
		/// Gets the components associated with this designer
		/// </summary>
		public override System.Collections.ICollection AssociatedComponents 
		{
			get
			{
				// Reports the command's logical children, which the add verbs append to, as
				// belonging to this command at design time.
				return m_Command.m_LogicalComponents;
			}
		}

		public override DesignerVerbCollection Verbs 
		{
			get
			{
				// create the designer verb
				if(m_Command is NControlHostCommand)		
					return base.Verbs;

				// Control-host commands return above, so they never get the add verbs.
				DesignerVerbCollection verbs = new DesignerVerbCollection();
				DesignerVerb verb;
				verb = new DesignerVerb("Add Command",new EventHandler(OnAddButtonCommand));
				verbs.Add(verb);

				verb = new DesignerVerb("Add ComboBoxCommand", new EventHandler(OnAddComboBoxCommand));
				verbs.Add(verb);
				return verbs;
			}
		}

		protected override void Dispose(bool disposing)
		{
			base.Dispose( disposing );
		}
		protected override void PreFilterProperties(IDictionary props)
		{
			if(  m_Command is NControlHostCommand )
			{
				// remove never to-be-used properties
				props.Remove ("Checked");
				props.Remove ("CloseMenuOnClick");
				props.Remove ("Image");
				props.Remove ("ImageIndex");
				props.Remove ("ImageAndCheck");
				// Combo box commands keep ImageList; every other control-host command loses it
				// too.
				if( !(m_Command is NComboBoxCommand) )
					props.Remove ("ImageList");
				props.Remove ("Shortcut");
				props.Remove ("ShowArrow");
				props.Remove ("Style");
			}
			base.PreFilterProperties (props);
		}

		#endregion
		#region Event Handlers
		private void OnAddButtonCommand(object sender, EventArgs e)
		{
			if(m_Command == null) return;
			IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
			DesignerTransaction transaction = host.CreateTransaction("Add Command");
			IComponentChangeService iccs = (IComponentChangeService)GetService(typeof(IComponentChangeService));
			// notify that we are changing
			NCommand comp = m_Command.m_CommandRoot.m_CommandBarRoot;
			if( comp != null)
			{
				iccs.OnComponentChanging(comp, null);
			}
			// Create the button
			NCommand newButton = host.CreateComponent(typeof(NCommand)) as NCommand;
			m_Command.m_LogicalComponents.Add (newButton);
			// A command that is already dropped down is cleared first, so the following
			// SetCommandState opens it again with the new child in place.
			if( m_Command.m_State.m_State == CommandState.DroppedDown)
			{
				m_Command.m_Parent.ClearDropped (m_Command);
			}
			m_Command.m_Parent.SetCommandState (m_Command, CommandState.DroppedDown);
			if( comp != null )
			{
				iccs.OnComponentChanged(comp, null,null,null);
			}
			transaction.Commit();
		}
		private void OnAddComboBoxCommand(object sender, EventArgs e)
		{
			if(m_Command == null) return;
			IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
			DesignerTransaction transaction = host.CreateTransaction("Add ComboBoxCommand");
			IComponentChangeService iccs = (IComponentChangeService)GetService(typeof(IComponentChangeService));
			// notify that we are changing
			NCommand comp = m_Command.m_CommandRoot.m_CommandBarRoot;
			if( comp != null)
			{
				iccs.OnComponentChanging(comp, null);
			}
			// create the combo
			NComboBoxCommand newComboBox = host.CreateComponent(typeof(NComboBoxCommand)) as NComboBoxCommand;
			// Same steps as adding a button, but an NComboBoxCommand is created.
			m_Command.m_LogicalComponents.Add(newComboBox);
			if( m_Command.m_State.m_State == CommandState.DroppedDown)
			{
				m_Command.m_Parent.ClearDropped (m_Command);
			}
			m_Command.m_Parent.SetCommandState (m_Command, CommandState.DroppedDown);
			if( comp != null )
			{
				iccs.OnComponentChanged(comp, null,null,null);
			}
			transaction.Commit();
		}
		private void OnSelectionChanged(object sender, EventArgs e)
		{
			// The previous command's helpers are cleared before the new selection is checked, so
			// selecting a component that is not a command still clears them.
			UpdateLastCommand();
			ISelectionService selSrv = GetService(typeof(ISelectionService)) as ISelectionService;
			if(selSrv == null) return;
			NCommand cmd = selSrv.PrimarySelection as NCommand;
			if(cmd == null) return;
			// Only command selections are remembered.
			m_LastCommand = cmd;
		}
		internal void UpdateLastCommand()
		{
			if(m_LastCommand == null) return;
			// Turning helpers off and invalidating the command's hit rectangle on its parent
			// erases them; the reference is then dropped, so repeated calls do nothing.
			m_LastCommand.m_DrawHelpers = false;
			NCommand parent = m_LastCommand.m_Parent;
			if( parent != null)
			{
				parent.Invalidate (m_LastCommand.m_State.m_HitRect,true);
			}
			m_LastCommand = null;
		}
		#endregion
	}
}
