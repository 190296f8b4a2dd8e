/*
 * Provides a fill style type editor that turns off automatic selection, and a fixed-size modal
 * dialog that edits one NPointL through an embedded NPointEditorUC. The dialog keeps no point of
 * its own: Point reads and writes the embedded control. OK and Cancel set DialogResult before
 * closing.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Editors
{
	/// <summary>
	/// Fill style type editor that does not allow automatic selection.
	/// </summary>
	public class NFillStyleTypeEditorNoAutomatic : NFillStyleTypeEditor
	{
		/// <summary>
		/// Returning false keeps the base fill style editor from offering automatic selection.
		/// </summary>
		public override bool AllowAutomatic
		{
			get{return false;}
		}
	}

	/// <summary>
	/// Dialog for editing a point.
	/// </summary>
	public class NPointEditor : Nevron.UI.WinForm.Controls.NForm
	{
		#region Definition
		private NPointEditorUC	m_PointEditorUC;
		private Nevron.UI.WinForm.Controls.NButton	OKButton;
		private Nevron.UI.WinForm.Controls.NButton	CloseButton;
		private System.ComponentModel.Container components;
		#endregion
		#region Constructors
		/// <summary>
		/// The length editors take the given measurement system manager.
		/// </summary>
		public NPointEditor( NMeasurementSystemManager measurementSystemManager )
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Making CloseButton the CancelButton lets Escape take the same Cancel path.
			this.CancelButton	= CloseButton;		

			this.Sizable		= false;
			this.MaximizeBox	= false;
			this.MinimizeBox	= false;
			this.ShowCaptionImage = false;

			// Both length editors take the manager before a point is set
			m_PointEditorUC.InitializeEdtitor(measurementSystemManager);
		}
		#endregion
		#region Properties
		/// <summary>
		/// Reads and writes go straight to the embedded editor control, so a value read after OK is
		/// what that control holds.
		/// </summary>
		public NPointL Point
		{
			get
			{
				return m_PointEditorUC.Point;
			}
			set
			{
				m_PointEditorUC.Point = value;
			}
		}
		#endregion 
		#region Disposing
		/// <summary>
		/// The designer container is disposed only on an explicit dispose, and the base form then
		/// releases its own resources.
		/// </summary>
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
		#endregion
		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_PointEditorUC = new NPointEditorUC();
			this.OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();

			// m_PointEditorUC
			// 
			this.m_PointEditorUC.Location = new System.Drawing.Point( 8, 8 );
			this.m_PointEditorUC.Name = "nPointEditorUC1";
			this.m_PointEditorUC.Size = new System.Drawing.Size( 256, 48 );
			this.m_PointEditorUC.TabIndex = 0;

			// OKButton
			// 
			this.OKButton.Location = new System.Drawing.Point( 104, 64 );
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 1;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new EventHandler( this.OKButtonClicked );

			// CloseButton
			// 
			this.CloseButton.Location = new System.Drawing.Point( 184, 64 );
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 2;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new EventHandler( this.CancelButtonClicked );
			
			// NPointEditor
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size( 5, 13 );
			this.ClientSize = new System.Drawing.Size( 266, 95 );
			this.Controls.Add( this.CloseButton );
			this.Controls.Add( this.OKButton );
			this.Controls.Add( this.m_PointEditorUC );
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NPointEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Point editor";
			this.Load += new EventHandler( this.OnLoad );
			this.ResumeLayout( false );

		}
		#endregion
		#region Event handlers
		private void OKButtonClicked(object sender, System.EventArgs e)
		{
			// Setting DialogResult makes ShowDialog return OK, and Close ends the modal loop.
			DialogResult = DialogResult.OK;
			this.Close();
		}

		private void CancelButtonClicked(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			this.Close();
		}

		/// <summary>
		/// The UI palette is applied on Load, after all controls have been created.
		/// </summary>
		private void OnLoad(object sender, System.EventArgs e)
		{
			Nevron.UI.WinForm.Controls.NUIManager.ApplyPalette( this );
		}

		#endregion

	}
}
