/*
 * User control that edits four margins with four stacked length editors, one per side, all sharing
 * one measurement system manager. Setting Margins writes each side into its editor, and reading it
 * rebuilds an NMarginsL from the four editors. Editor change events are forwarded as
 * MarginsChanged, except while Margins is being set. The side labels are filled in when the
 * control loads.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	// Class NMarginsEditorUC
	public class NMarginsEditorUC : UserControl
	{
		#region Constructors
		public NMarginsEditorUC()
		{
			InitializeComponent();
			
			InitMeasurementSystemManager (NMeasurementSystemManager.DefaultMeasurementSystemManager);
		}
		public NMarginsEditorUC(NMeasurementSystemManager measurementSystemManager)
		{
			InitializeComponent();
			
			InitMeasurementSystemManager (measurementSystemManager);
		}
		#endregion

		#region Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NMarginsL Margins
		{
			set
			{
				// Guard flag: any LengthChanged raised by the four assignments below is swallowed
				// by LengthChanged, so a programmatic set raises no MarginsChanged.
				m_bUpdating = true;
					LeftEditorUC.Length = value.Left;
					TopEditorUC.Length = value.Top;
					RightEditorUC.Length = value.Right;
					BottomEditorUC.Length = value.Bottom;
				m_bUpdating = false;
			}
			get
			{
				// A new NMarginsL is built from the four editors on every read.
				return new NMarginsL(LeftEditorUC.Length, TopEditorUC.Length,
										RightEditorUC.Length, BottomEditorUC.Length);
			}
		}
		#endregion

		#region Events
		public event EventHandler MarginsChanged;
		#endregion

		#region Handlers
		private void LengthChanged(object sender, EventArgs e)
		{
			if (!m_bUpdating)
			{
				if (MarginsChanged != null)
					MarginsChanged(this, null);
			}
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
			this.LeftEditorUC = new Nevron.Editors.NLengthEditorUC();
			this.TopEditorUC = new Nevron.Editors.NLengthEditorUC();
			this.RightEditorUC = new Nevron.Editors.NLengthEditorUC();
			this.BottomEditorUC = new Nevron.Editors.NLengthEditorUC();
			this.SuspendLayout();
			// 
			// LeftEditorUC
			// 
			this.LeftEditorUC.Location = new System.Drawing.Point(0, 0);
			this.LeftEditorUC.Name = "LeftEditorUC";
			this.LeftEditorUC.Size = new System.Drawing.Size(256, 24);
			this.LeftEditorUC.TabIndex = 0;
			this.LeftEditorUC.LengthChanged += new System.EventHandler(this.LengthChanged);
			// 
			// TopEditorUC
			// 
			this.TopEditorUC.Location = new System.Drawing.Point(0, 24);
			this.TopEditorUC.Name = "TopEditorUC";
			this.TopEditorUC.Size = new System.Drawing.Size(256, 24);
			this.TopEditorUC.TabIndex = 1;
			this.TopEditorUC.LengthChanged += new System.EventHandler(this.LengthChanged);
			// 
			// RightEditorUC
			// 
			this.RightEditorUC.Location = new System.Drawing.Point(0, 48);
			this.RightEditorUC.Name = "RightEditorUC";
			this.RightEditorUC.Size = new System.Drawing.Size(256, 24);
			this.RightEditorUC.TabIndex = 2;
			this.RightEditorUC.LengthChanged += new System.EventHandler(this.LengthChanged);
			// 
			// BottomEditorUC
			// 
			this.BottomEditorUC.Location = new System.Drawing.Point(0, 72);
			this.BottomEditorUC.Name = "BottomEditorUC";
			this.BottomEditorUC.Size = new System.Drawing.Size(256, 24);
			this.BottomEditorUC.TabIndex = 3;
			this.BottomEditorUC.LengthChanged += new System.EventHandler(this.LengthChanged);
			// 
			// NMarginsEditorUC
			// 
			this.Controls.Add(this.BottomEditorUC);
			this.Controls.Add(this.RightEditorUC);
			this.Controls.Add(this.TopEditorUC);
			this.Controls.Add(this.LeftEditorUC);
			this.Name = "NMarginsEditorUC";
			this.Size = new System.Drawing.Size(256, 96);
			this.Load += new System.EventHandler(this.NMarginsEditorUC_Load);
			this.ResumeLayout(false);

		}
		#endregion

		#region Implementation
		/// <summary>
		/// Must run after InitializeComponent, because the four editors are created there. Both
		/// constructors keep this order.
		/// </summary>
		internal void InitMeasurementSystemManager(NMeasurementSystemManager measurementSystemManager)
		{
			LeftEditorUC.m_MeasurementSystemManager = measurementSystemManager;
			TopEditorUC.m_MeasurementSystemManager = measurementSystemManager;
			RightEditorUC.m_MeasurementSystemManager = measurementSystemManager;
			BottomEditorUC.m_MeasurementSystemManager = measurementSystemManager;		
		}
		#endregion

		#region Handlers
		private void NMarginsEditorUC_Load(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);

			// Labels are set at load time, after the palette has been applied.
			LeftEditorUC.LengthLabel.Text = "Left:";
			TopEditorUC.LengthLabel.Text = "Top:";
			RightEditorUC.LengthLabel.Text = "Right:";
			BottomEditorUC.LengthLabel.Text = "Bottom:";
		}
		#endregion

		#region Fields
		private Container components = null;

		private bool m_bUpdating = false;

		private NLengthEditorUC LeftEditorUC;
		private NLengthEditorUC TopEditorUC;
		private NLengthEditorUC RightEditorUC;
		private NLengthEditorUC BottomEditorUC;
		#endregion
	}
}
