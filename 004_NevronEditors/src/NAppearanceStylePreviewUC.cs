using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	public class NAppearanceStylePreviewUC : NStylePreviewUC
	{
		#region Fields

		private System.ComponentModel.Container components;
		private NStylePreviewRenderer previewRenderer;

		#endregion

		#region Constructors

		public NAppearanceStylePreviewUC()
		{
			// This call is required by the Windows UI Designer.
			InitializeComponent();
		}

		#endregion

		#region Dispose

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
                components.Dispose();
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Component Designer generated code
		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Nevron.Dom.INAttribute  Style
		{
			set
			{
				// The renderer is configured first so that the new style is handed to a renderer
				// that fits its type.
				ConfigurePreviewRenderer(value);
				
				if(previewRenderer != null)
				{
					previewRenderer.Style = value;
				}
				
				Invalidate();
			}
		}
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() 
		{
            this.Name = "NAppearanceStylePreviewUC";
            this.Size = new System.Drawing.Size(75, 75);
        }
		#endregion
		
		
		/// <summary>
		/// Configures the PreviewRenderer member.
		/// </summary>
		/// <param name="obj">The object to configure the previewer for.
		/// Can be interface, class or a collection of interfaces and/or classes.</param>
		protected void ConfigurePreviewRenderer(object obj)
		{
			NStyleInfo styleInfo = NStyleInfoCollection.Instance.FindStyleInfoForType(obj.GetType(), null);

			// With no matching style info, the current renderer is kept, and the setter still
			// passes it the new style.
			if(styleInfo == null)
			{
				return;
			}
			
			// The renderer is reused only when the style info asks for the same type. Otherwise
			// the old one is disposed before it is replaced.
			if(previewRenderer == null || styleInfo.PreviewRendererType != previewRenderer.GetType())
			{
				if(previewRenderer != null)
				{
					previewRenderer.Dispose();
				}
				previewRenderer = styleInfo.CreateStylePreviewRenderer();
			}
		}


		protected override void OnPaint(PaintEventArgs e)
		{
			if(previewRenderer != null)
			{
				previewRenderer.Render(e.Graphics, new NRectangleF(0, 0, Size.Width, Size.Height));
			}
		}
	}
}
