/*
 * An empty user control of fixed size whose only behaviour is applying the UI manager's palette to
 * itself when it loads. The components container stays null, so Dispose only passes on to the base
 * class.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	public class NNodeEditorUC : System.Windows.Forms.UserControl
	{
		#region Constructors and destructor
		public NNodeEditorUC()
		{
			InitializeComponent() ;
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
		
		#region Initialization codes
		private void InitializeComponent()
		{
			// 
			// NNodeEditorUC
			// 
			this.Name = "NNodeEditorUC";
			this.Size = new System.Drawing.Size(312, 288);
			this.Load += new System.EventHandler(this.OnLoad);
		}
		#endregion
		
		#region UI Event Handlers
        private void OnLoad(object sender, System.EventArgs e)
        {
            NUIManager.ApplyPalette(this) ;
        }
		#endregion

		#region Protected Members

		private System.ComponentModel.Container components = null;
		#endregion

	}
}
