/*
 * A two-combo picker for a measurement unit: the upper combo lists the systems known to a
 * measurement system manager, and the lower one lists the units of the chosen system. Picking a
 * system refills the unit combo and selects its first entry. Every unit selection change looks the
 * two selected names back up through the manager, stores the unit and raises
 * MeasurementUnitChanged. Setting MeasurementUnit goes through the same path by selecting names,
 * so the stored unit changes only through the combos' change events.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	public class NMeasurementUnitEditorUC : System.Windows.Forms.UserControl
	{
		#region Constructors and destructor

		public NMeasurementUnitEditorUC()
		{
			InitializeComponent() ;
            m_MeasurementSystemManager = NMeasurementSystemManager.DefaultMeasurementSystemManager ;
            InitControls(m_MeasurementSystemManager) ;
		}

		public NMeasurementUnitEditorUC(NMeasurementSystemManager measurementSystemManager)
		{
			InitializeComponent() ;
            m_MeasurementSystemManager = measurementSystemManager ;
			InitControls(m_MeasurementSystemManager) ;		
		}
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
		
		#region Public Properties
		/// <summary>
		/// The getter returns the unit stored by the last selection change. The setter selects the
		/// system first because that change refills the unit combo with the system's units, so the
		/// unit name set next is in the list. If the system is already selected, no refill happens
		/// and the unit combo still holds that system's units.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
			public NMeasurementUnit MeasurementUnit
		{
			get
			{
				return m_MeasurementUnit ;
			}	
			set
			{
				NMeasurementSystem pMeasurementSystem = 
					m_MeasurementSystemManager.GetUnitMeasurementSystem(value) ;

				m_MeasurementSystemCombo.SelectedItem = pMeasurementSystem.Name ;	
				m_MeasurementUnitCombo.SelectedItem = value.Name;
			}
		}
		#endregion

		#region Public Events
		public event System.EventHandler MeasurementUnitChanged; 
		#endregion
		
		#region Initialization
        private void InitializeComponent()
        {
            this.m_MeasurementSystemCombo = new Nevron.UI.WinForm.Controls.NComboBox();
            this.m_MeasurementUnitCombo = new Nevron.UI.WinForm.Controls.NComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // MeasurementSystemCombo
            // 
            this.m_MeasurementSystemCombo.Location = new System.Drawing.Point(134, 6);
            this.m_MeasurementSystemCombo.Name = "MeasurementSystemCombo";
            this.m_MeasurementSystemCombo.Size = new System.Drawing.Size(154, 20);
            this.m_MeasurementSystemCombo.TabIndex = 1;
            this.m_MeasurementSystemCombo.SelectedIndexChanged += new System.EventHandler(this._OnMeasurementSystemComboChanged);
            // 
            // MeasurementUnitCombo
            // 
            this.m_MeasurementUnitCombo.Location = new System.Drawing.Point(134, 30);
            this.m_MeasurementUnitCombo.Name = "MeasurementUnitCombo";
            this.m_MeasurementUnitCombo.Size = new System.Drawing.Size(154, 20);
            this.m_MeasurementUnitCombo.TabIndex = 3;
            this.m_MeasurementUnitCombo.SelectedIndexChanged += new System.EventHandler(this._OnComboChanged);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(9, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(116, 20);
            this.label1.TabIndex = 0;
            this.label1.Text = "Measurement system:";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(9, 30);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(116, 20);
            this.label2.TabIndex = 2;
            this.label2.Text = "Measurement unit:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // NMeasurementUnitEditorUC
            // 
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.m_MeasurementUnitCombo);
            this.Controls.Add(this.m_MeasurementSystemCombo);
            this.Name = "NMeasurementUnitEditorUC";
            this.Size = new System.Drawing.Size(294, 56);
            this.ResumeLayout(false);
        }
		#endregion

		#region Internal Methods
		/// <summary>
		/// Fills the system combo with the system names in the manager's order, clearing it first
		/// so a repeated call doesn't duplicate entries. It reads the m_MeasurementSystemManager
		/// field, which both constructors set before calling it.
		/// </summary>
		internal void InitControls(NMeasurementSystemManager measurementSystemManager)
		{
            // Init the m_MeasurementSystemCombo edit box
			ArrayList systems		= m_MeasurementSystemManager.MeasurementSystems ;           
			
			m_MeasurementSystemCombo.Items.Clear() ;
			for (int index = 0; index < systems.Count; index++)
			{
				m_MeasurementSystemCombo.Items.Add(((NMeasurementSystem)(systems[index])).Name) ;
			}
		}
		#endregion

		#region Private methods
		/// <summary>
		/// Turns the two selected names back into objects, first looking up the system by name in
		/// the manager and then the unit by name in that system. Both combos must have a selection,
		/// since ToString() is called on each SelectedItem.
		/// </summary>
		private void OnMeasurementUnitChanged(object sender, System.EventArgs e)
		{			
			string strMeasurementSystem = 
				m_MeasurementSystemCombo.SelectedItem.ToString() ;
			string strMeasurementUnit	= 
				m_MeasurementUnitCombo.SelectedItem.ToString() ;

			NMeasurementSystem system = 
				m_MeasurementSystemManager.GetMeasurementSystemFromName(
				ref strMeasurementSystem) ;

			m_MeasurementUnit = 
				(NMeasurementUnit)system.GetMeasurementUnitFromName(
				ref strMeasurementUnit) ;

			if (MeasurementUnitChanged != null)
				MeasurementUnitChanged(sender, e) ;
		}
		#endregion
		
		#region Protected members
        private NMeasurementSystemManager   m_MeasurementSystemManager ;
        private NComboBox                   m_MeasurementSystemCombo;
        private NComboBox                   m_MeasurementUnitCombo;
		private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
		private Nevron.GraphicsCore.NMeasurementUnit m_MeasurementUnit;
        private System.ComponentModel.Container components = null;
		#endregion
        
	    #region Event Handlers
	    private void _OnComboChanged(object sender, System.EventArgs e)
	    {
		    OnMeasurementUnitChanged(sender, e) ;
	    }
	        private void _OnMeasurementSystemComboChanged(object sender, System.EventArgs e)
	        {
		        // Init the m_MeasurementUnitCombo edit box
		        string strMeasurementSystem = 
			        m_MeasurementSystemCombo.SelectedItem.ToString() ;			
		        NMeasurementSystem pMeasurementSystem	= 
			        m_MeasurementSystemManager.GetMeasurementSystemFromName(
			        ref strMeasurementSystem) ;

		        NMeasurementUnit[] unitArray = pMeasurementSystem.MeasurementUnits ;
			
		        // The unit list is rebuilt from scratch. Selecting index 0 afterwards raises the
		        // unit combo's change event, so switching systems alone already updates the stored
		        // unit and raises MeasurementUnitChanged.
		        m_MeasurementUnitCombo.Items.Clear() ;
		        for (int index = 0; index < unitArray.Length; index++)
		        {
			        m_MeasurementUnitCombo.Items.Add(unitArray[index].Name) ;
		        }

                // select the first item from the combobox
                m_MeasurementUnitCombo.SelectedIndex = 0 ;
	        }
		#endregion
	}
}
