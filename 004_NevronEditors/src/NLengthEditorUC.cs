/*
 * Edits an NLength as a numeric spin box plus a unit picker button. The Length getter builds a new
 * NLength from both parts, and the setter pushes both back while m_bUpdating is raised so the
 * change does not echo as LengthChanged. Spin-box value and text changes and unit changes all go
 * through OnControlChanged, which raises LengthChanged. The text and unit subscriptions are
 * attached only at Load, so before that only ValueChanged reaches the handler.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;

using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	// Summary
	// Implemenents a length editor user control
	public class NLengthEditorUC : System.Windows.Forms.UserControl
	{
		public Label LengthLabel;
		public NNumericUpDown LengthValueNumericUpDown;
		/// <summary>
		/// Handed to the unit button whenever Length is set; the parameterless constructor uses the
		/// default manager.
		/// </summary>
		public NMeasurementSystemManager m_MeasurementSystemManager;	
	
		// Summary:
		// A required designer variable.
		private System.ComponentModel.Container components = null;

		private NMeasurementUnitButton LengthMeasurementUnitButton;
		/// <summary>
		/// True only inside the Length setter, so programmatic assignment raises no LengthChanged
		/// while user edits do.
		/// </summary>
		private bool m_bUpdating;
	

		// Summary:
		// Constructor
		public NLengthEditorUC()
		{
			InitializeComponent();

			// use the default measurement system manager
			m_MeasurementSystemManager = NMeasurementSystemManager.DefaultMeasurementSystemManager;
		}
		// Summary:
		// Constructor
		public NLengthEditorUC(NMeasurementSystemManager measurementSystemManager)
		{
			InitializeComponent();

			// use the specified measurement system manager
			m_MeasurementSystemManager = measurementSystemManager;
		}

		/////////////////////////////////////////////////////////////////////////
		// Public Properties
		// Summary:
		// Gets or sets the length that the editor edits.
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NLength Length
		{
			get
			{
				// The decimal spin value is narrowed to float, e.g. 12.34m becomes 12.34f with the
				// button's current unit.
				return new NLength((float)this.LengthValueNumericUpDown.Value, LengthMeasurementUnitButton.MeasurementUnit);
			}
			set
			{
				// update
				m_bUpdating = true;
				// The spin box holds two decimal places between -1,000,000 and 1,000,000, as
				// configured in InitializeComponent.
				this.LengthValueNumericUpDown.Value = (decimal)value.Value;
				this.LengthMeasurementUnitButton.SetSystemManagerAndUnit(m_MeasurementSystemManager, value.MeasurementUnit);
				// Cleared only after both parts are assigned, so neither half of a programmatic
				// update fires the event.
				m_bUpdating = false;
			}
		}

		/////////////////////////////////////////////////////////////////////////
		// Events
		public event EventHandler LengthChanged;

		/////////////////////////////////////////////////////////////////////////
		// Protected Methods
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
			this.LengthValueNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.LengthLabel = new System.Windows.Forms.Label();
			this.LengthMeasurementUnitButton = new NMeasurementUnitButton();
			((System.ComponentModel.ISupportInitialize)(this.LengthValueNumericUpDown)).BeginInit();
			this.SuspendLayout();

			// 
			// LengthValueNumericUpDown
			// 
			this.LengthValueNumericUpDown.DecimalPlaces = 2;
			this.LengthValueNumericUpDown.Location = new System.Drawing.Point(50, 0);
			this.LengthValueNumericUpDown.Maximum = new Decimal(new int[] {
																			  1000000,
																			  0,
																			  0,
																			  0});
			this.LengthValueNumericUpDown.Minimum = new Decimal(new int[] {
																			  1000000,
																			  0,
																			  0,
																			  -2147483648});
			this.LengthValueNumericUpDown.Name = "LengthValueNumericUpDown";
			this.LengthValueNumericUpDown.Size = new System.Drawing.Size(64, 20);
			this.LengthValueNumericUpDown.TabIndex = 1;
			this.LengthValueNumericUpDown.ValueChanged += new System.EventHandler(this.OnValueChanged);
			// 
			// LengthLabel
			// 
			this.LengthLabel.Location = new System.Drawing.Point(0, 0);
			this.LengthLabel.Name = "LengthLabel";
			this.LengthLabel.Size = new System.Drawing.Size(48, 20);
			this.LengthLabel.TabIndex = 0;
			this.LengthLabel.Text = "Length:";
			this.LengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// LengthMeasurementUnitButton
			// 
			this.LengthMeasurementUnitButton.Location = new System.Drawing.Point(120, 0);
			this.LengthMeasurementUnitButton.Name = "LengthMeasurementUnitButton";
			this.LengthMeasurementUnitButton.Size = new System.Drawing.Size(130, 20);
			this.LengthMeasurementUnitButton.TabIndex = 2;
			// 
			// NLengthEditorUC
			// 
			this.Controls.Add(this.LengthMeasurementUnitButton);
			this.Controls.Add(this.LengthValueNumericUpDown);
			this.Controls.Add(this.LengthLabel);
			this.Name = "NLengthEditorUC";
			this.Size = new System.Drawing.Size(256, 24);
			this.Load += new System.EventHandler(this.OnLoad);
			((System.ComponentModel.ISupportInitialize)(this.LengthValueNumericUpDown)).EndInit();
			this.ResumeLayout(false);

		}

		/////////////////////////////////////////////////////////////////////////
		// Event Handlers
		private void OnControlChanged(object sender, EventArgs e)
		{
			// fire the length changed event if not updating
			if(!m_bUpdating && this.LengthChanged != null)
				this.LengthChanged(this, null);
		}
		private void OnLoad(object sender, EventArgs e)
		{
			NUIManager.ApplyPalette(this);

			this.LengthMeasurementUnitButton.MeasurementUnitChanged += new EventHandler(this.OnControlChanged);
			// ValueChanged is also wired, so one edit can raise LengthChanged through both
			// TextChanged and ValueChanged.
			this.LengthValueNumericUpDown.TextChanged += new EventHandler(this.OnControlChanged);
		}
		private void OnValueChanged(object sender, EventArgs e)
		{
			// Routed through the shared handler so the m_bUpdating check applies here too.
			this.OnControlChanged(sender, e);
		}
	}
}
