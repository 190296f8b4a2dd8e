/*
 * Previews a backplane style by drawing the backplane behind the base preview and widening the
 * base bounds to cover it. The style assigned through Style drives both overrides, and without one
 * they leave the base behaviour unchanged.
 */
using Nevron.Editors;

namespace Nevron.Editors
{
	#region NBackplaneStylePreviewRenderer
	/// <summary>
	/// Summary description for NBackplaneStylePreviewRenderer.
	/// </summary>
	public class NBackplaneStylePreviewRenderer : NStylePreviewRenderer
	{
		#region Fields
		private Nevron.GraphicsCore.NBackplaneStyle m_BackplaneStyle;
		#endregion

		#region Constructor
		public NBackplaneStylePreviewRenderer()
		{
		} 
		#endregion

		#region NStylePreviewRenderer Overrides
		public override Nevron.Dom.INAttribute Style
		{
			set
			{
				// Assigning a null value gives a null style, which switches off both backplane
				// steps. A non-null attribute of another type makes the cast throw
				// InvalidCastException.
				m_BackplaneStyle = (Nevron.GraphicsCore.NBackplaneStyle)value;
			}
		}
		protected override void OnCalculateBounds(Nevron.GraphicsCore.NGdiPlusRenderContext context)
		{
			base.OnCalculateBounds (context);

			if(m_BackplaneStyle != null)
			{
				Nevron.GraphicsCore.NRectangleF paintableRect1 = m_BackplaneStyle.GetPaintableRect(m_ShapeBounds, context.Device.LengthConverter);
				
				// Union keeps the bounds that the base renderer computed and grows them to cover
				// any part of the backplane that reaches past the shape bounds.
				m_CombinedBounds = Nevron.GraphicsCore.NRectangleF.Union(paintableRect1, m_CombinedBounds);
			}
		}
		protected override void OnPaintPreview(Nevron.GraphicsCore.NGdiPlusRenderContext context)
		{
			if (m_BackplaneStyle != null)
			{
				// Painting before the base call places the backplane underneath the base preview
				// content.
				context.BackplaneStyleRenderer.PaintBackplane(m_BackplaneStyle, m_ShapeBounds, false);
			}

			base.OnPaintPreview (context);
		} 
		#endregion
	}
	#endregion
}
