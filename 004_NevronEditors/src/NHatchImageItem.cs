/*
 * Renders a hatch-pattern swatch for the image selector, drawing the hatch style in its two colors
 * at the size the base panel asks for. SetAlpha rewrites the alpha of both colors. Translucent
 * colors are only drawn as translucent when the alpha channel is enabled; otherwise both colors
 * are forced opaque before rendering.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Editors
{
	#region NHatchImageItem
	internal class NHatchImageItem : BitmapViewerPanel
	{
		#region Constructors
		public NHatchImageItem(NImageSelector imageSelector, int nDistanceFromBorder, 
			HatchStyle nPatternType,
			Color beginColor,
			Color endColor
			):
			base(imageSelector, nDistanceFromBorder)
		{
			m_nPatternType = nPatternType;

			m_BeginColor = beginColor;
			m_EndColor = endColor;
		}
		#endregion

		#region Overrides
		protected override void OnRequestBitmap(Size szBitmapSize)
		{
			// Each request replaces the bitmap, so the previous one is disposed first.
			if (m_Bitmap != null)
			{
				m_Bitmap.Dispose();
			}

			if (m_bEnableAlphaChannel)
			{
				// A preview composed with Color.Black is used only when at least one color is
				// partly transparent. With two opaque colors the plain 32bpp ARGB bitmap is
				// enough.
				if (m_BeginColor.A != 255||
					m_EndColor.A != 255)
				{
					NHatchFillStyle hatchStyle = new NHatchFillStyle(m_nPatternType, m_BeginColor, m_EndColor);

					m_Bitmap = hatchStyle.CreatePreview(new NSize(szBitmapSize), Color.Black, 0);
				}
				else
				{
					NHatchFillStyle hatchStyle = new NHatchFillStyle(m_nPatternType, Color.FromArgb(255, m_BeginColor),
						Color.FromArgb(255, m_EndColor));

					m_Bitmap = hatchStyle.GetBitmap(new NSize(szBitmapSize), PixelFormat.Format32bppArgb);
				}
			}
			else
			{
				NHatchFillStyle hatchStyle = new NHatchFillStyle(m_nPatternType, Color.FromArgb(255, m_BeginColor),
					Color.FromArgb(255, m_EndColor));

				m_Bitmap = hatchStyle.GetBitmap(new NSize(szBitmapSize), PixelFormat.Format32bppArgb);
			}
		}
		#endregion
		#region ICloneable
		public override object Clone()
		{
			// MemberwiseClone copies the bitmap reference. The clone's reference is dropped so
			// that a later OnRequestBitmap on the clone cannot dispose the bitmap the original
			// still uses.
			NHatchImageItem item = (NHatchImageItem)MemberwiseClone();

			if (item.m_Bitmap != null)
			{
				item.m_Bitmap = null;
			}

			return item;
		}
		#endregion
		#region Public Methods
		public override void SetAlpha(int nAlpha)
		{
			// Only the alpha component changes and RGB is kept. For example, nAlpha 128 turns
			// opaque red into (128, 255, 0, 0).
			m_BeginColor = Color.FromArgb(nAlpha, m_BeginColor);
			m_EndColor = Color.FromArgb(nAlpha, m_EndColor);

			Clear();
		}
		#endregion

		#region Fields
		protected HatchStyle	m_nPatternType;
		protected Color			m_BeginColor, m_EndColor;
		#endregion
	}
	#endregion
}
