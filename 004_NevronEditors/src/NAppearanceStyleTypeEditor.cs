using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;

using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// NAppearanceStyleTypeEditor is an abstract base for type editors for appearance styles.
	/// </summary>
	public abstract class NAppearanceStyleTypeEditor : NAttributeTypeEditor
	{
		#region Constructors

		public NAppearanceStyleTypeEditor(System.Type styleType) : base(styleType, typeof(NStylePreviewEditor))
		{
		}
		#endregion

		#region UITypeEditor Overrides
		
		// Get PaintValueSupported
		public override bool GetPaintValueSupported(ITypeDescriptorContext context)
		{
			return true;
		}
		
		// Paint the value
		public override void PaintValue(PaintValueEventArgs e)
		{
			PaintValueInternal(e.Value as NAppearanceStyle, e);
		}
		// Paint the value internal
		protected virtual void PaintValueInternal(NAppearanceStyle appearanceStyle, PaintValueEventArgs e)
		{
			if(appearanceStyle == null)
			{
				base.PaintValue (e);
				return;
			}

			// create the appearance style's preview image
			Bitmap originalBitmap = appearanceStyle.CreatePreview(new NSize(e.Bounds.Size), Color.Black, 0);

			try
			{
				// draw the image 
				e.Graphics.DrawImage(originalBitmap, e.Bounds);
			}
			finally
			{
				// The bitmap is created per paint call and must be disposed each time to avoid
				// leaking GDI handles.
				if(originalBitmap != null)
				{
					originalBitmap.Dispose();
				}
			}
		}
		#endregion
	}
}
