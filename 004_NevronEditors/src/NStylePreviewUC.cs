using System.Drawing;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	public class NStylePreviewUC : System.Windows.Forms.UserControl
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// User paint with double buffering avoids flicker when style previews are redrawn.
		/// </summary>
		public NStylePreviewUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

            // Enable double buffered user paint
            this.SetStyle(System.Windows.Forms.ControlStyles.UserPaint | System.Windows.Forms.ControlStyles.AllPaintingInWmPaint | System.Windows.Forms.ControlStyles.DoubleBuffer, true);
            this.UpdateStyles();
		}

		/// <summary>
		/// Hidden from designer serialization so the style is not written into designer code; the
		/// setter here is empty and derived controls override it to show a style.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual INAttribute Style
		{
			set
			{
			}
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		
		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.Name = "NStylePreviewUC";
			this.Size = new System.Drawing.Size(75, 75);
		}
		#endregion
	}
}
