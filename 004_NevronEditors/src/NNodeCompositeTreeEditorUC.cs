/*
 * Splitter editor that places a DOM tree editor, created in the constructor, in the inherited
 * editor host panel. Each time the tree's selected object changes, the tree's selected node is
 * passed to the inherited HostNode. Node reads and writes the tree editor's node directly, so this
 * control shows whatever node the tree holds.
 */
using System;
using System.ComponentModel;

using Nevron.UI.WinForm.Controls;
using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	// Class NNodeCompositeTreeEditorUC
	public class NNodeCompositeTreeEditorUC : NNodeSplitterEditorUC, INDomNodeEditor
	{
		#region Constructors
		public NNodeCompositeTreeEditorUC()
		{
			InitializeComponent();
			
			DomTreeEditorUC = new NDomTreeEditorUC();
			DomTreeEditorUC.Dock = System.Windows.Forms.DockStyle.Fill;
			DomTreeEditorUC.SelectedObjectChanged += new System.EventHandler(this.DocumentTreeUC_SelectedObjectChanged);
			// The tree fills EditorHostPanel, which comes from the base class.
			this.EditorHostPanel.Controls.Add(DomTreeEditorUC);
		}

		#endregion

		#region Properties

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode Node
		{
			get{ return DomTreeEditorUC.Node;  }
			set{ DomTreeEditorUC.Node = value; }
		}
	
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NDomTreeEditorUC DomTreeEditor
		{
			get{ return this.DomTreeEditorUC; }
		}
		#endregion

		#region Windows Form Designer generated code
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
	
		private void InitializeComponent()
		{ 
		}
		#endregion

		#region Handlers
		private void DocumentTreeUC_SelectedObjectChanged(object sender, System.EventArgs e)
		{
			// The tree's current SelectedNode is handed over as it stands, on each selection
			// change.
			this.HostNode (DomTreeEditorUC.SelectedNode);
		}
		#endregion

		#region Fields
		/// <summary>
		/// Public field, so callers can reach the tree editor directly. The DomTreeEditor property
		/// returns this same instance.
		/// </summary>
		public NDomTreeEditorUC DomTreeEditorUC;

		private System.ComponentModel.Container components = null;
		
		
		#endregion
	}
}
