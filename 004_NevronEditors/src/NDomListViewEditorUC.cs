/*
 * Hosts a list-box DOM browser that fills the control and connects it to the command toolbar
 * supplied by the base editor. Node and SelectedNode pass straight through to the browser. The
 * base lists m_Commands and m_ToolbarCommands are used as parallel lists, so entry i of one is the
 * toolbar button for entry i of the other. The enabled state of every button is recomputed on
 * load, after each toolbar click and on each selection change in the browser. The browser's
 * selection event is re-raised to this control's own listeners.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	public class NDomListViewEditorUC : NDomEditorUC
	{
		#region Constructors

		public NDomListViewEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The loops below cast each entry of m_Commands to NListBoxCommand, so this builder
			// must produce list box commands.
			DomEditorCommandBuilder = new NListBoxCommandBuilder();

			// register command click handler
			DomCommandToolbar.CommandClick += new CommandEventHandler(OnToolbarCommandClick);
			
			// bring the list box browser user control to the front
			this.DomListBoxBrowserUC.BringToFront();
		}

		#endregion

		#region Public Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode Node
		{
			get
			{
				return DomListBoxBrowserUC.Node;
			}
			set
			{
				DomListBoxBrowserUC.Node = value;
			}
		}

		public void UpdateNode()
		{
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode SelectedNode
		{
			get
			{
				return DomListBoxBrowserUC.SelectedNode;
			}
				
			set
			{
				DomListBoxBrowserUC.SelectedNode = value;
			}
		}
		#endregion

		#region Public Events

		public event EventHandler SelectedObjectChanged;

		#endregion

		#region Protected Overrides

		// Clean up any resources being used.
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.DomListBoxBrowserUC = new NDomListBoxBrowserUC();
			this.SuspendLayout();
			// 
			// DomListBoxBrowserUC
			// 
			this.DomListBoxBrowserUC.Dock = System.Windows.Forms.DockStyle.Fill;
			this.DomListBoxBrowserUC.Location = new System.Drawing.Point(0, 0);
			this.DomListBoxBrowserUC.Name = "DomListBoxBrowserUC";
			this.DomListBoxBrowserUC.Size = new System.Drawing.Size(256, 336);
			this.DomListBoxBrowserUC.TabIndex = 0;
			this.DomListBoxBrowserUC.SelectedObjectChanged += new EventHandler(OnSelectedObjectChanged);
			// 
			// NDomListViewEditorUC
			// 
			this.Controls.Add(this.DomListBoxBrowserUC);
			this.Name = "NDomListViewEditorUC";
			this.Size = new System.Drawing.Size(256, 336);
			this.Load += new System.EventHandler(this.NDomListViewEditorUC_Load);
			this.ResumeLayout(false);
		}
		#endregion

		#region Implementation
		private void NDomListViewEditorUC_Load(object sender, System.EventArgs e)
		{
			UpdateCommandsState();
		}
		// update node commands states
		private void UpdateCommandsState()
		{
			// A fresh context is built on every call so the commands see the current list box,
			// node and item builder; the node part is null here when Node is not a composite node.
			NListBoxCommandInfo context = new NListBoxCommandInfo(DomListBoxBrowserUC.ListBox, DomListBoxBrowserUC.Node as INNodeComposite, DomListBoxBrowserUC.ListBoxItemBuilder);
			
			// call CanExecute 
			for(int i = 0; i < m_Commands.Count; i++)
			{
				NListBoxCommand command = (NListBoxCommand)m_Commands[i];

				// set enabled state
				m_ToolbarCommands[i].Enabled = command.CanExecute(ref context);
			}
		}
		// command click
		private void OnToolbarCommandClick(object sender, CommandEventArgs e)
		{
			NListBoxCommandInfo context = new NListBoxCommandInfo(DomListBoxBrowserUC.ListBox, DomListBoxBrowserUC.Node as INNodeComposite, DomListBoxBrowserUC.ListBoxItemBuilder);

			for(int i = 0; i < m_Commands.Count; i++)
			{
				// Buttons are matched by reference, and only the first matching command that can
				// execute runs before the loop stops.
				if(m_ToolbarCommands[i] == e.Command)
				{
					NListBoxCommand command = (NListBoxCommand)m_Commands[i];
					
					if(command.CanExecute(ref context))
					{
						command.Execute(ref context); 

						break;
					}
				}
			}

			// Runs whether or not a command executed, so the button states reflect the list as it
			// is after the click.
			UpdateCommandsState();
		}
		
		// selected node changed
		private
		void OnSelectedObjectChanged(object sender, EventArgs e)
		{
			UpdateCommandsState();

			// Re-raised with this control as the sender, so listeners see the editor rather than
			// the inner browser.
			if(SelectedObjectChanged != null)
			{
				// fire a selected node changed for the resulting node
				SelectedObjectChanged(this, e);
			}
		}
		#endregion

		#region Fields
		// Required designer variable.
		private System.ComponentModel.Container components = null;
		public NDomListBoxBrowserUC DomListBoxBrowserUC;
		#endregion
	}
}
