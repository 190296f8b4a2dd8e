/*
 * Paints a frame style preview: the Style setter stores the value cast to NFrameStyle, and
 * OnPaintPreview draws it in m_ShapeBounds with the standard frame renderer for
 * NStandardFrameStyle and the path frame renderer otherwise.
 */
using Nevron.Dom;
using Nevron.GraphicsCore;
namespace Nevron.Editors
{
	public class NFrameStylePreviewRenderer : NStylePreviewRenderer
	{
		private NFrameStyle m_FrameStyle;	
		public NFrameStylePreviewRenderer()
		{
		}
		public override INAttribute Style
		{
			set
			{
				this.m_FrameStyle = (NFrameStyle)value;
			}
		}
		protected override void OnCalculateBounds(NGdiPlusRenderContext context)
		{
			base.OnCalculateBounds(context);
		}
		protected override void OnPaintPreview(NGdiPlusRenderContext context)
		{
			// Nothing is painted until a style is set.
			if(this.m_FrameStyle == null)
				return;

			if(this.m_FrameStyle is NStandardFrameStyle)
				context.StandardFrameRenderer.Paint((NStandardFrameStyle)this.m_FrameStyle, m_ShapeBounds);
			else
				context.PathFrameRenderer.Paint((NImageFrameStyle)this.m_FrameStyle, m_ShapeBounds);
		}
	}
}
