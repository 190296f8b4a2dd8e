using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Editor that hosts a tree browser and drives the toolbar commands supplied by the tree view
	/// command builder against it.
	/// </summary>
	public class NDomTreeEditorUC : NDomEditorUC
	{
		#region Constructors

		public NDomTreeEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The click handler below casts each entry of m_Commands to NTreeCommand, so this
			// builder must produce tree view commands.
			DomEditorCommandBuilder = new NNodeCommandList();

			// register command click handler
			DomCommandToolbar.CommandClick += new CommandEventHandler(OnToolbarCommandClick);
			
			// bring the tree browser user control to the front
			this.DomTreeBrowserUC.BringToFront();
		}

		#endregion

		#region Public Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode Node
		{
			get
			{
				return DomTreeBrowserUC.Node;
			}
	
			set
			{
				DomTreeBrowserUC.Node = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode SelectedNode
		{
			get
			{
				return DomTreeBrowserUC.SelectedNode;
			}
	
			set
			{
				DomTreeBrowserUC.SelectedNode = value;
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
			this.DomTreeBrowserUC = new NDomTreeBrowserUC();
			this.SuspendLayout();
			// 
			// DomTreeBrowserUC
			// 
			this.DomTreeBrowserUC.Dock = System.Windows.Forms.DockStyle.Fill;
			this.DomTreeBrowserUC.Location = new System.Drawing.Point(0, 0);
			this.DomTreeBrowserUC.Name = "DomTreeBrowserUC";
			this.DomTreeBrowserUC.Size = new System.Drawing.Size(240, 344);
			this.DomTreeBrowserUC.TabIndex = 0;
			this.DomTreeBrowserUC.SelectedObjectChanged += new EventHandler(OnSelectedObjectChanged);
			// 
			// NDomTreeEditorUC
			// 
			this.Controls.Add(this.DomTreeBrowserUC);
			this.Name = "NDomTreeEditorUC";
			this.Size = new System.Drawing.Size(240, 344);
			this.Load += new System.EventHandler(this.NDomTreeEditorUC_Load);
			this.ResumeLayout(false);

		}
		#endregion

		#region Implementation
		// update node commands states
		private void UpdateCommandsState()
		{
			// A fresh context is built on every refresh so each command sees the current tree view
			// and node builder state.
			NTreeEventInfo context = new NTreeEventInfo(DomTreeBrowserUC.DomTreeNodeBuilder, DomTreeBrowserUC.DomTreeView);
			
			// call CanExecute 
			for(int i = 0; i < m_Commands.Count; i++)
			{
				NTreeCommand command = (NTreeCommand)m_Commands[i];

				// set enabled state
				m_ToolbarCommands[i].Enabled = command.CanExecute(ref context);
			}
		}
		// command click
		private void OnToolbarCommandClick(object sender, CommandEventArgs e)
		{
			// Unlike the list editor this loop does not break after a match, so every toolbar
			// entry equal to the clicked command is executed.
			NTreeEventInfo context = new NTreeEventInfo(DomTreeBrowserUC.DomTreeNodeBuilder, DomTreeBrowserUC.DomTreeView);

			for(int i = 0; i < m_Commands.Count; i++)
			{
				if(m_ToolbarCommands[i] == e.Command)
				{
					NTreeCommand command = (NTreeCommand)m_Commands[i];
					
					// CanExecute is checked again because the state may have changed since the
					// toolbar was last refreshed.
					if(command.CanExecute(ref context))
					{
						command.Execute(ref context); 
					}
				}
			}

			// Refreshes enabled states, since executing a command can change the selection or the
			// tree contents.
			UpdateCommandsState();
		}
		// selected node changed
		private void OnSelectedObjectChanged(object sender, EventArgs e)
		{
			UpdateCommandsState();

			if(SelectedObjectChanged != null)
			{
				// fire a selected node changed for the resulting node
				SelectedObjectChanged(sender, e);
			}
		}
		private void NDomTreeEditorUC_Load(object sender, System.EventArgs e)
		{
			UpdateCommandsState();
		}
		#endregion

		#region Fields
		// Required designer variable.
		private System.ComponentModel.Container components = null;
		public NDomTreeBrowserUC DomTreeBrowserUC;
		#endregion
	}
}
