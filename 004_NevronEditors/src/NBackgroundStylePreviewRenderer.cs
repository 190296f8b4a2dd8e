/*
 * Paints a preview of a background style: the style passed through Style is cast and stored, and,
 * once one is set, its background and then its foreground are drawn into the shape bounds the base
 * class computes.
 */
using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.Editors
{
	// Class NBackgroundStylePreviewRenderer
	public class NBackgroundStylePreviewRenderer : NStylePreviewRenderer
	{
		#region Constructors
		public NBackgroundStylePreviewRenderer()
		{
		}
		#endregion

		#region NStylePreviewRenderer Overrides
		public override INAttribute Style 
		{ 
			set
			{
				// Any value that is not an NBackgroundStyle throws InvalidCastException here.
				m_BackgroundStyle = (NBackgroundStyle)value;	
			}
		}
		protected override void OnCalculateBounds(NGdiPlusRenderContext context)
		{
			base.OnCalculateBounds (context);
		}

		protected override void OnPaintPreview(NGdiPlusRenderContext context)
		{
			if (m_BackgroundStyle != null)
			{
				// Background is painted before foreground so the foreground lands on top of it.
				context.BackgroundStyleRenderer.PaintBackground (m_BackgroundStyle, m_ShapeBounds);
				context.BackgroundStyleRenderer.PaintForeground (m_BackgroundStyle, m_ShapeBounds);
			}
		}
		#endregion

		#region Fields
		private NBackgroundStyle m_BackgroundStyle;
		#endregion
	};

}
