/*
 * A user control that edits a size with two stacked length editors, width above height, and raises
 * SizeLChanged when either editor reports a length change. Both editors share one measurement
 * system manager, the default one unless the constructor is given another. The SizeL setter raises
 * m_bUpdating around its writes so its own changes are not reported.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
namespace Nevron.Editors
{
	public class NSizeEditorUC : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// True only while the SizeL setter writes both lengths; OnSizeChanged checks it to
		/// suppress SizeLChanged.
		/// </summary>
		private bool m_bUpdating;
		private NLengthEditorUC WidthEditorUC;
		private NLengthEditorUC HeightEditorUC;

		private System.ComponentModel.Container components;
		public NSizeEditorUC()
		{
			InitializeComponent();
			SetMeasurementSystemManager(NMeasurementSystemManager.DefaultMeasurementSystemManager);
		}
		public NSizeEditorUC(NMeasurementSystemManager measurementSystemManager)
		{
			InitializeComponent();
			SetMeasurementSystemManager(measurementSystemManager);
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NSizeL SizeL
		{
			get
			{
				// Built fresh on each read from the two editors' current lengths.
				return new NSizeL(WidthEditorUC.Length, HeightEditorUC.Length);
			}
			set
			{
				m_bUpdating = true;
				
				WidthEditorUC.Length = value.Width;
				HeightEditorUC.Length = value.Height;

				m_bUpdating = false;
			}
		}
		public event System.EventHandler SizeLChanged;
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
			this.WidthEditorUC = new NLengthEditorUC();
			this.HeightEditorUC = new NLengthEditorUC();
			this.SuspendLayout();
			// 
			// WidthEditorUC
			// 
			this.WidthEditorUC.Location = new System.Drawing.Point(0, 0);
			this.WidthEditorUC.Name = "WidthEditorUC";
			this.WidthEditorUC.Size = new System.Drawing.Size(256, 24);
			this.WidthEditorUC.TabIndex = 0;
			this.WidthEditorUC.LengthChanged += new System.EventHandler(this.WidthEditorUC_LengthChanged);
			// 
			// HeightEditorUC
			// 
			this.HeightEditorUC.Location = new System.Drawing.Point(0, 24);
			this.HeightEditorUC.Name = "HeightEditorUC";
			this.HeightEditorUC.Size = new System.Drawing.Size(256, 24);
			this.HeightEditorUC.TabIndex = 1;
			this.HeightEditorUC.LengthChanged += new System.EventHandler(this.HeightEditorUC_LengthChanged);
			// 
			// NSizeEditorUC
			// 
			this.Controls.Add(this.HeightEditorUC);
			this.Controls.Add(this.WidthEditorUC);
			this.Name = "NSizeEditorUC";
			this.Size = new System.Drawing.Size(256, 48);
			this.Load += new System.EventHandler(this.NSizeEditorUC_Load);
			this.ResumeLayout(false);
		}

		internal  void SetMeasurementSystemManager(NMeasurementSystemManager measurementSystemManager)
		{
			
			WidthEditorUC.m_MeasurementSystemManager = measurementSystemManager;
			HeightEditorUC.m_MeasurementSystemManager = measurementSystemManager;
		}
		private void OnSizeChanged(object sender, EventArgs e)
		{
			// The child length editor is passed on as sender, not this control.
			if (!m_bUpdating && SizeLChanged != null)
				SizeLChanged(sender, e);
		}

		private void NSizeEditorUC_Load(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);
			
			WidthEditorUC.LengthLabel.Text = "Width:";
			HeightEditorUC.LengthLabel.Text = "Height:";
		}

		private void WidthEditorUC_LengthChanged(object sender, System.EventArgs e)
		{
			OnSizeChanged(sender, e);
		}

		private void HeightEditorUC_LengthChanged(object sender, System.EventArgs e)
		{
			OnSizeChanged(sender, e);
		}		
	}
}
