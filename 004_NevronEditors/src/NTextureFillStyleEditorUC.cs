using System;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	#region NTextureFillStyleEditorUC
	/// <summary>
	/// Editor control for texture fill styles.
	/// </summary>
	public class NTextureFillStyleEditorUC : NFillStyleEditorBaseUC
	{
		#region Constructors

		public NTextureFillStyleEditorUC()
		{
			// This call is required by the Windows.Forms Form Designer.
			InitializeComponent();
		}

		#endregion		

		#region Overridden

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Components are released only on an explicit dispose, not from the finalizer.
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
			components = new System.ComponentModel.Container();
		}
		#endregion
		#endregion	

		#region Protected overridden

		protected override void ComposeFillStyle(NFillStyle fillStyle)
		{
			// Compose the texture fill style's members from the UI
			NTextureFillStyle textureFS = (NTextureFillStyle)fillStyle;
			
			// texture mapping mode
			textureFS.m_TextureMappingStyle = m_TextureMappingStyle;

			// compose the base class members
			base.ComposeFillStyle(fillStyle);
		}
		protected override void DecomposeFillStyle(NFillStyle fillStyle)
		{
			// The cast throws unless a texture fill style is passed; Compose has the same
			// requirement.
			NTextureFillStyle textureFS = (NTextureFillStyle)fillStyle;

			// texture mapping mode
			m_TextureMappingStyle = textureFS.m_TextureMappingStyle;

			// decompose the base class members
			base.DecomposeFillStyle(fillStyle);
		}

		#endregion	

		#region Protected

		protected void EditTextureFillStyle(object sender, EventArgs e)
		{	
			NTextureMappingStyleEditor editor = new NTextureMappingStyleEditor();
			editor.StartPosition = FormStartPosition.CenterParent;
			// The dialog starts from the current mapping, so OK without edits keeps the same
			// value.
			editor.TextureMappingStyle = m_TextureMappingStyle;

			// Only an OK result copies the edited mapping back and raises the change notification;
			// cancelling leaves the panel's mapping untouched.
			if (editor.ShowDialog() == DialogResult.OK)
			{
				// get the texture mapping mode
				m_TextureMappingStyle = editor.TextureMappingStyle;
				
				// notify we have changed the fill style
				this.OnStyleChanged(sender, e);
			}
		}
		#endregion

		#region Fields
		private System.ComponentModel.Container components;

		// texture mapping mode
		protected NTextureMappingStyle m_TextureMappingStyle;
		#endregion
	}
	#endregion
}
