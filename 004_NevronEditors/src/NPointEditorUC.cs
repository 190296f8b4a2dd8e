/*
 * Edits a point as two stacked length editors, one for X and one for Y, and reports edits to
 * either through a single PointChanged event. Both editors share the measurement system manager
 * given to the constructor, or the default one, and get the labels X and Y when the control loads.
 */
using System;
using System.Drawing ;
using System.ComponentModel ;
using System.Windows.Forms ;

using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	public class NPointEditorUC : System.Windows.Forms.UserControl
	{
		#region Constructors and destructor
		public NPointEditorUC()
		{
			InitializeComponent() ;
			this.InitializeEdtitor(NMeasurementSystemManager.DefaultMeasurementSystemManager) ;
		}

		public NPointEditorUC(NMeasurementSystemManager measurementSystemManager)
		{
			InitializeComponent() ;
			this.InitializeEdtitor(measurementSystemManager) ;
		}
		#endregion
		
		#region Public Properties
		/// <summary>
		/// The getter builds a new point from both editors' current lengths on each read. The
		/// setter holds m_bUpdating around the two assignments, so any length-change notifications
		/// they cause are not passed on as PointChanged.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		public Nevron.GraphicsCore.NPointL Point
		{
			get
			{
				return new Nevron.GraphicsCore.NPointL(m_XEditor.Length, m_YEditor.Length) ;				
			}
			set
			{
				m_bUpdating = true ;
				m_XEditor.Length = value.X ;
				m_YEditor.Length = value.Y ;
				m_bUpdating = false ;
			}
		}
		#endregion

		#region Public Events
		public event System.EventHandler PointChanged; 
		#endregion
		
		#region Overrides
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
		
		#region Initialization
        /// <summary>
        /// Must run after InitializeComponent, which creates the two editors. It writes the manager
        /// straight into each editor's internal field.
        /// </summary>
        internal void InitializeEdtitor(NMeasurementSystemManager measurementSystemManager)
        {
            m_XEditor.m_MeasurementSystemManager = measurementSystemManager ;
            m_YEditor.m_MeasurementSystemManager = measurementSystemManager ;
        }
        private void InitializeComponent()
        {
            m_XEditor = new Nevron.Editors.NLengthEditorUC() ;
            m_YEditor = new Nevron.Editors.NLengthEditorUC() ;
            this.SuspendLayout();
            // 
            // m_XEditor
            // 
            this.m_XEditor.Location = new System.Drawing.Point(0, 0);
            this.m_XEditor.Name = "XEditorUC";
            this.m_XEditor.Size = new System.Drawing.Size(256, 24);
            this.m_XEditor.TabIndex = 0;
            this.m_XEditor.LengthChanged += new System.EventHandler(OnLengthChanged);
            // 
            // m_YEditor
            // 
            this.m_YEditor.Location = new System.Drawing.Point(0, 24);
            this.m_YEditor.Name = "YEditorUC";
            this.m_YEditor.Size = new System.Drawing.Size(256, 24);
            this.m_YEditor.TabIndex = 1;
            this.m_YEditor.LengthChanged += new System.EventHandler(OnLengthChanged);
            // 
            // NPointEditorUC
            // 
            this.Controls.Add(this.m_YEditor);
            this.Controls.Add(this.m_XEditor);
            this.Name = "NPointEditorUC";
            this.Size = new System.Drawing.Size(256, 48);
            this.Load += new System.EventHandler(this._OnLoad);
            this.ResumeLayout(false);
        }
		#endregion
	
		#region Private methods
		/// <summary>
		/// Suppressed while the Point setter is writing. The sender passed on is the length editor
		/// that raised the change.
		/// </summary>
		private void OnPointChanged(object sender, System.EventArgs e)
		{
			if (!m_bUpdating && PointChanged != null)
				PointChanged(sender, e) ;
		}
		#endregion

		#region Protected members

		private bool m_bUpdating;
		private NLengthEditorUC m_XEditor;
		private NLengthEditorUC m_YEditor;
		private System.ComponentModel.Container components = null;
		#endregion
		
	    #region Event Handlers
	        private void _OnLoad(object sender, System.EventArgs e)
	        {
	            NUIManager.ApplyPalette(this);

				m_XEditor.LengthLabel.Text = "X:" ;
				m_YEditor.LengthLabel.Text = "Y:" ;
	        }
		    private void OnLengthChanged(object sender, System.EventArgs e)
		    {
			    this.OnPointChanged(sender, e) ;
		    }
		#endregion
	} 
}
