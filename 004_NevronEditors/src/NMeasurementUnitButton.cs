using System;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NMeasurementUnitButton.
	/// </summary>
	public class NMeasurementUnitButton : NControlDropDownButton
	{
		#region Private Fields
		private System.ComponentModel.IContainer components;
		private NMeasurementUnit m_Unit;							// measurement unit member
		private NMeasurementUnitEditorUC m_MeasurementUnitEditor;	// measurement unit editor user control
		#endregion

		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NMeasurementUnitButton()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			this.ArrowClickOptions = false;
		}


		#endregion

		#region Public Properties

		/// <summary>
		/// Read-only; it changes only through SetSystemManagerAndUnit or when the drop-down closes.
		/// </summary>
		public NMeasurementUnit MeasurementUnit
		{
			get
			{
				return m_Unit;
			}
		}

		#endregion

		#region Public Methods

		public event EventHandler MeasurementUnitChanged;
		
		#endregion

		#region Protected Methods

		// Clean up any resources being used.
		protected override void Dispose( bool disposing )
		{
			if( disposing )
				if(components != null)
					components.Dispose();
			base.Dispose( disposing );
		}

		#endregion

		#region Private Methods

		#region Component Designer generated code
		// Required method for Designer support - do not modify
		// the contents of this method with the code editor.
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		// Set the measurement system manager 
		public void SetSystemManagerAndUnit(NMeasurementSystemManager measurementSystemManager, NMeasurementUnit measurementUnit)
		{
			// measurementUnit must not be null, since its Name is read at once; each call creates
			// a new editor and adds another close handler.
			m_Unit = measurementUnit;
			
			this.Text = m_Unit.Name;
			
			// create the editor
			m_MeasurementUnitEditor = new NMeasurementUnitEditorUC(measurementSystemManager);
			
			// The editor starts from the current unit, so opening the drop-down shows the present
			// choice.
			m_MeasurementUnitEditor.MeasurementUnit = m_Unit;
			
			// assing it as control for this drop down button
			this.DropDownControl = m_MeasurementUnitEditor;

			// handle close drop down events
			this.CloseDropDown += new EventHandler(this.OnCloseDropDown);
		}

		// Handle the close drop down event
		private void OnCloseDropDown(object sender, EventArgs e)
		{
			// Reads back whatever the editor holds, so MeasurementUnitChanged fires on every
			// close, even when the same unit is kept.
			m_Unit = m_MeasurementUnitEditor.MeasurementUnit;
			
			this.Text = m_Unit.Name;
			
			if (MeasurementUnitChanged != null)
			{
				MeasurementUnitChanged(this, e);
			}
		}

		#endregion
	}
}
