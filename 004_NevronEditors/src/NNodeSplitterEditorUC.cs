using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Nevron.UI;

namespace Nevron.Editors
{
	#region NNodeSplitterEditorUC
	/// <summary>
	/// Summary description for NNodeSplitterEditorUC.
	/// </summary>
	public class NNodeSplitterEditorUC : NNodeEditorUC
	{
		/// <summary>
		/// EditorHostPanel is docked left at 200 px, the splitter sits at its edge, and
		/// NodeHostPanel fills the rest with the editor of the current node.
		/// </summary>
		protected System.Windows.Forms.Panel EditorHostPanel;
		private Nevron.UI.WinForm.Controls.NSplitter splitter1;
		protected System.Windows.Forms.Panel NodeHostPanel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public NNodeSplitterEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.EditorHostPanel = new System.Windows.Forms.Panel();
			this.splitter1 = new Nevron.UI.WinForm.Controls.NSplitter();
			this.NodeHostPanel = new System.Windows.Forms.Panel();
			this.SuspendLayout();
			// 
			// EditorHostPanel
			// 
			this.EditorHostPanel.Dock = System.Windows.Forms.DockStyle.Left;
			this.EditorHostPanel.Location = new System.Drawing.Point(0, 0);
			this.EditorHostPanel.Name = "EditorHostPanel";
			this.EditorHostPanel.Size = new System.Drawing.Size(200, 384);
			this.EditorHostPanel.TabIndex = 0;
			// 
			// splitter1
			// 
			this.splitter1.Location = new System.Drawing.Point(200, 0);
			this.splitter1.Name = "splitter1";
			this.splitter1.Size = new System.Drawing.Size(3, 384);
			this.splitter1.TabIndex = 1;
			this.splitter1.TabStop = false;
			// 
			// NodeHostPanel
			// 
			this.NodeHostPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.NodeHostPanel.Location = new System.Drawing.Point(203, 0);
			this.NodeHostPanel.Name = "NodeHostPanel";
			this.NodeHostPanel.Size = new System.Drawing.Size(237, 384);
			this.NodeHostPanel.TabIndex = 2;
			// 
			// NNodeSplitterEditorUC
			// 
			this.Controls.Add(this.NodeHostPanel);
			this.Controls.Add(this.splitter1);
			this.Controls.Add(this.EditorHostPanel);
			this.Name = "NNodeSplitterEditorUC";
			this.Size = new System.Drawing.Size(440, 384);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Replaces whatever is in NodeHostPanel with the editor of the given node; a null node or
		/// one that is not INDomEditableNode leaves the panel empty.
		/// </summary>
		protected void HostNode(INNode node)
		{
			INDomEditableNode xde = node as INDomEditableNode;
			
			// Old editors are disposed, not only removed, because Controls.Clear by itself does
			// not dispose them.
			foreach(Control control in NodeHostPanel.Controls)
			{
				control.Dispose();
			}

			NodeHostPanel.Controls.Clear();

			if(xde == null)
				return;

			// The node is assigned before the editor is docked and shown, so it is never displayed
			// without a node.
			INDomNodeEditor xdne = xde.DomNodeEditor;
			xdne.Node = node;
			
			// An editor that is not a Control still receives the node but nothing is shown.
			Control controlEditor = xdne as Control;

			if(controlEditor != null)
			{
				controlEditor.Dock = DockStyle.Fill;
				NodeHostPanel.Controls.Add(controlEditor);				
			}
		}
	}
	#endregion
}

namespace Nevron.Editors
{
	#region NNodeCompositeEditorUC
	/// <summary>
	/// Summary description for NNodeCompositeEditorUC.
	/// </summary>
	public class NNodeCompositeEditorUC : NNodeSplitterEditorUC, INDomNodeEditor
	{
		/// <summary>
		/// List of child nodes in the left panel; every change of its selection rebuilds the right
		/// panel through HostNode.
		/// </summary>
		public NDomListViewEditorUC DomListViewEditorUC;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public NNodeCompositeEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();


			DomListViewEditorUC = new NDomListViewEditorUC();

			DomListViewEditorUC.Dock = DockStyle.Fill;

			DomListViewEditorUC.SelectedObjectChanged += new EventHandler(OnSelectedObjectChanged);

			EditorHostPanel.Controls.Add(DomListViewEditorUC);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

				#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
		}
		#endregion
		#region Properties
		/// <summary>
		/// Forwards to the list view; hidden from designer serialization so the designer never
		/// writes it to code.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode Node
		{
			get
			{
				return DomListViewEditorUC.Node;
			}
			set
			{
				DomListViewEditorUC.Node = value;
			}
		}
		#endregion
		#region Callbacks
		private void OnSelectedObjectChanged(object sender, EventArgs e)
		{
			HostNode(DomListViewEditorUC.SelectedNode);
		}
		#endregion
	}
	#endregion
}
