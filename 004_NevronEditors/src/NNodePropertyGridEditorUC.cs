/*
 * Node editor that shows an INNode in a docked, standard PropertyGrid. The Node property is stored
 * as the grid's SelectedObject, so the grid applies edits directly to the node. For that reason
 * UpdateNode has nothing to copy back and is empty.
 */
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.Dom;

namespace Nevron.Editors
{
	#region NNodePropertyGridEditorUC
	public class NNodePropertyGridEditorUC : NNodeEditorUC, INDomNodeEditor
	{
		#region Constructors
		public NNodePropertyGridEditorUC()
		{
			InitializeComponent();
		}
		#endregion

		#region Public Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode Node
		{
			set
			{
				m_PropertyGrid.SelectedObject = value;
			}
			get
			{
				// The getter returns the grid's current selection cast back to INNode.
				return (INNode)m_PropertyGrid.SelectedObject;
			}
		}
		#endregion

		#region Public Methods
		public void UpdateNode()
		{
		}
		#endregion

		#region Implementation
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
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


		private void InitializeComponent()
		{
            this.m_PropertyGrid = new System.Windows.Forms.PropertyGrid();
            this.SuspendLayout();
            // 
            // DomPropertyGrid
            // 
            this.m_PropertyGrid.CommandsVisibleIfAvailable = true;
            this.m_PropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_PropertyGrid.LargeButtons = false;
            this.m_PropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
            this.m_PropertyGrid.Location = new System.Drawing.Point(0, 0);
            this.m_PropertyGrid.Name = "DomPropertyGrid";
            this.m_PropertyGrid.Size = new System.Drawing.Size(352, 344);
            this.m_PropertyGrid.TabIndex = 0;
            this.m_PropertyGrid.Text = "propertyGrid1";
            this.m_PropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
            this.m_PropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
            // 
            // NNodePropertyGridEditorUC
            // 
            this.Controls.Add(this.m_PropertyGrid);
            this.Name = "NNodePropertyGridEditorUC";
            this.Size = new System.Drawing.Size(352, 344);
            this.ResumeLayout(false);

		}
		#endregion
        #region Fields
        private PropertyGrid m_PropertyGrid;
        private System.ComponentModel.Container components = null;
		#endregion
	}
	#endregion
}
