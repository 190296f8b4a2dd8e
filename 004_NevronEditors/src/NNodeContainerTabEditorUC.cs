/*
 * Shows a node as tabs: a "General" tab with a property grid for the node itself, then one tab for
 * each child that passes DisplayedObjectFilter and is an INDomEditableNode, hosting that child's
 * own DOM editor. Assigning Node rebuilds every tab from scratch. The filter is read only during
 * that rebuild, so it must be set before Node to take effect. The filter starts as a new
 * NTrueFilter.
 */
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.UI;
using Nevron.UI.WinForm.Controls;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Editors
{
	public class NNodeContainerTabEditorUC : NNodeEditorUC, INDomNodeEditor
	{
		#region Fields
		private NTabControl TabControl;
        private System.ComponentModel.Container _Container;
		private INFilter		m_DisplayedObjectFilter;
		private INNode			m_Node;

		#endregion

		#region Constructors
		// Summary:
		// Constructor
		public NNodeContainerTabEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			
			m_DisplayedObjectFilter = new NTrueFilter();
		}
		#endregion

		#region INDomNodeEditor Implementation
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode Node
		{
			get
			{
				return m_Node;
			}
			set
			{
				m_Node = value;
				// Node must be an INNodeContainer, because container is dereferenced below without
				// a null check.
				INNodeContainer container = m_Node as INNodeContainer;

				NTabPage page = new NTabPage();
				page.Text = "General";
				// Clearing first keeps repeated Node assignments from piling up tabs.
				this.TabControl.TabPages.Clear();
				NNodePropertyGridEditorUC propertyGridEditor = new NNodePropertyGridEditorUC();
				propertyGridEditor.Node = value;
				propertyGridEditor.Dock = DockStyle.Fill;
				page.Controls.Add(propertyGridEditor);
				this.TabControl.TabPages.Add(page);
	
				NNodeEnumerator enumerator = container.GetEnumerator(null);
				while(enumerator.MoveNext())
				{
					INNode node = (INNode)enumerator.Current;
					// Children rejected by the filter, or that are not INDomEditableNode, get no
					// tab.
					if(m_DisplayedObjectFilter.Filter(node))
					{
						INDomEditableNode domEditableNode = node as INDomEditableNode;
						if(domEditableNode != null)
						{
							NTabPage tabPage = new NTabPage();
							// The tab caption comes from the node's default DOM name.
							tabPage.Text = NDomHelpers.GetDefaultNodeName(node);
							INDomNodeEditor editor = domEditableNode.DomNodeEditor;
							// The editor must also be a Control, since it is docked and added to
							// the page below.
							Control control = editor as Control;
							editor.Node = domEditableNode as INNode;
							control.Dock = DockStyle.Fill;
							tabPage.Controls.Add(control);
							this.TabControl.TabPages.Add(tabPage);
						}
					}
				}
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INFilter DisplayedObjectFilter
		{
			get
			{
				return m_DisplayedObjectFilter;
			}
			set
			{
				m_DisplayedObjectFilter = value;
			}
		}	
		#endregion	
		
		#region Methods
		// Summary:
		// Overriden to release the used resources
		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if (_Container != null)
					_Container.Dispose();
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
			this.TabControl = new Nevron.UI.WinForm.Controls.NTabControl();
			this.SuspendLayout();
			// 
			// TabControl
			// 
			this.TabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TabControl.Location = new System.Drawing.Point(0, 0);
			this.TabControl.Name = "TabControl";
			this.TabControl.Selectable = true;
			this.TabControl.SelectedIndex = -1;
			this.TabControl.Size = new System.Drawing.Size(328, 320);
			this.TabControl.TabIndex = 0;
			// 
			// NNodeContainerTabEditorUC
			// 
			this.Controls.Add(this.TabControl);
			this.Name = "NNodeContainerTabEditorUC";
			this.Size = new System.Drawing.Size(328, 320);
			this.ResumeLayout(false);

		}
#endregion
		
	}
}
