/*
 * Previews a text style by drawing a fixed sample string with a clone of the style. Bounds are the
 * preview size minus the margins, widened to the area the style reports it paints. Painting forces
 * alignment, offset, format and a 12 point size on the clone, then draws the text anchored at the
 * centre of the shape bounds.
 */
using System.Drawing;

using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.Editors
{
	// Class NTextStylePreviewRenderer
	public class NTextStylePreviewRenderer : NStylePreviewRenderer
	{
		#region Constructors
		public NTextStylePreviewRenderer()
		{
			m_sPreviewText = "AaBbZz";
		}
		#endregion

		#region NStylePreviewRenderer Overrides
		public override INAttribute Style 
		{ 
			set
			{
				// The style is cloned because OnPaintPreview overwrites several of its settings.
				// Without the copy, those changes would land on the caller's style.
				m_TextStyle = (NTextStyle)((NAttribute) (NTextStyle)value).Clone();
			}
		}
		protected override void OnCalculateBounds(NGdiPlusRenderContext context)
		{
			if (m_TextStyle == null)
				return;
			
			NLengthConverter converter = context.Device.LengthConverter;

			NRectangleF marginsRect = converter.ConvertNMarginsToNRectangle2DF (m_PreviewMargins);
			// Example: for a 200 by 100 preview and a margins rectangle with X 5, Y 5, Right 10
			// and Bottom 10, the shape is 185 by 85 at the origin.
			m_ShapeBounds = new NRectangleF (0, 0, 
				m_PreviewBounds.Width - marginsRect.X - marginsRect.Right, 
				m_PreviewBounds.Height - marginsRect.Y - marginsRect.Bottom);

			// m_CombinedBounds is the rectangle the style reports it paints for m_ShapeBounds.
			m_CombinedBounds = m_TextStyle.GetPaintableRect(m_ShapeBounds, converter);
		}

		protected override void OnPaintPreview(NGdiPlusRenderContext context)
		{
			if (m_TextStyle == null)
				return;
			
			// These overrides are applied on every paint, so the sample has the same layout
			// whatever the style's own settings. Only the size is forced, so the font face and
			// weight still show.
			m_TextStyle.StringFormatStyle.HorzAlign = Nevron.Utility.HorzAlign.Near;
			m_TextStyle.StringFormatStyle.VertAlign = Nevron.Utility.VertAlign.Top;
			m_TextStyle.Offset = new NPointL(0, 0);
			m_TextStyle.TextFormat = TextFormat.Normal;
			m_TextStyle.FontStyle.EmSize = new NLength(12, NGraphicsUnit.Point);
            context.TextRenderer.PaintTextWithBackplane (m_TextStyle, 
				m_sPreviewText, 
				m_ShapeBounds.Center, 
				true);
		}
		#endregion

		#region Fields
		protected NTextStyle m_TextStyle;
		protected string m_sPreviewText;
		#endregion
	};
}
