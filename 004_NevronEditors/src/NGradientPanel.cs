/*
 * Paints a gradient preview into a panel bitmap. The constructor captures the style, variant and
 * two colors. When a bitmap is requested, the old one is disposed and a new one is built. Alpha is
 * kept only when alpha display is enabled and either color is translucent; otherwise both colors
 * are forced opaque.
 */
using System.Drawing;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using GradientStyle = Nevron.GraphicsCore.GradientStyle;

namespace Nevron.Editors
{
	/// <summary>
	/// Gradient panel
	/// </summary>
	internal class NGradientPanel : BitmapViewerPanel
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NGradientPanel(NImageSelector imageSelector, int nDistanceFromBorder, GradientStyle gradientStyle, GradientVariant gradientVariant, Color beginColor, Color endColor)
			: base(imageSelector, nDistanceFromBorder)
		{
			m_nGradientStyle = gradientStyle;
			m_nGradientVariant = gradientVariant;
			
			m_BeginColor = beginColor;
			m_EndColor = endColor;
		}
		#endregion
		#region Data fields

		protected GradientStyle m_nGradientStyle;
		protected GradientVariant m_nGradientVariant;
		protected Color m_BeginColor;
		protected Color m_EndColor;
		#endregion

		#region Protected Methods

		protected override void OnRequestBitmap(Size szBitmapSize)
		{
			// Disposes the previous bitmap first so each request replaces it without keeping the
			// old image alive.
			if (m_Bitmap != null)
			{
				m_Bitmap.Dispose();
			}

			if (m_bEnableAlphaChannel)
			{
				// Only a translucent color takes the preview path. With both colors opaque, the
				// plain bitmap path gives the same colors.
				if (m_BeginColor.A != 255 || m_EndColor.A != 255)
				{
					NGradientFillStyle bckFillStyle = new NGradientFillStyle(m_nGradientStyle, m_nGradientVariant, m_BeginColor, m_EndColor);
					
					m_Bitmap = ((NAppearanceStyle)bckFillStyle).CreatePreview(new NSize(szBitmapSize), Color.Black, 0);

					return;
				}
			}
			
			NGradientFillStyle fs = new NGradientFillStyle(m_nGradientStyle, m_nGradientVariant
				, Color.FromArgb(255, m_BeginColor), Color.FromArgb(255, m_EndColor));
			m_Bitmap = ((NFillStyle)fs).GetBitmap(new NSize(szBitmapSize), System.Drawing.Imaging.PixelFormat.Format32bppArgb);
		}

		#endregion

		#region Virtual Methods overrides

		public override object Clone()
		{
			// MemberwiseClone copies the bitmap reference, so it is dropped. Otherwise the copy
			// would hold the bitmap that the original disposes on its next request.
			NGradientPanel panel = (NGradientPanel)this.MemberwiseClone();

			if (panel.m_Bitmap != null)
			{
				panel.m_Bitmap = null;
			}
			

			return panel;
		}
		
		// Set alpha to a specific value
		public override void SetAlpha(int nAlpha)
		{
			// Only alpha changes and RGB stays, e.g. nAlpha 128 turns opaque blue into
			// (128,0,0,255).
			m_BeginColor = Color.FromArgb(nAlpha, m_BeginColor);
			m_EndColor = Color.FromArgb(nAlpha, m_EndColor);

			this.Clear();

		}

		#endregion
	}
}
