using System.Drawing;
using System.Drawing.Imaging;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Editors
{
	internal class NAdvancedGradientImageItem : BitmapViewerPanel
	{
		public NAdvancedGradientImageItem( NImageSelector imageSelector, 
			int nDistanceFromBorder, 
			NAdvancedGradientFillStyle advancedGradientDescription
			  ) : base( imageSelector, nDistanceFromBorder )
		{
			m_AdvancedGradientDescription = advancedGradientDescription;
			// Items built from a description stay out of the gallery and have no alias until a
			// caller sets them.
			m_bStoreInGallery = false;
			m_sAlias = "";
		}

		public NAdvancedGradientFillStyle AdvancedGradientDescription
		{
			get{ return m_AdvancedGradientDescription; }
			set{ m_AdvancedGradientDescription = value; }
		}

		public bool StoreInGallery
		{
			get{ return m_bStoreInGallery; }
			set{ m_bStoreInGallery = value; }
		}
		public string Alias
		{
			get 
			{ 
				return m_sAlias;
			}
			set 
			{
				m_sAlias = value;
			}
		}
		protected override void OnRequestBitmap( Size szBitmapSize )
		{
			//Ensure that any previous Bitmap will be disposed.
			if( m_Bitmap != null )
				m_Bitmap.Dispose();
			
			//Retrieve bitmap from the description
			//With a transparent background the preview feature of the advanced gradient is used,
			//otherwise an opaque copy of the gradient is drawn
			if(m_bEnableAlphaChannel)
			{
				// A partly transparent background is shown as the gradient's preview over black;
				// an opaque one falls through to a direct bitmap.
				if(m_AdvancedGradientDescription.BackgroundColor.A != 0xFF)
				{

					m_Bitmap = m_AdvancedGradientDescription.CreatePreview(new NSize(szBitmapSize), Color.Black, 0);
					return;
				}
			}
			// A clone is forced to full alpha so the swatch is drawn opaque without changing the
			// stored description.
			NAdvancedGradientFillStyle opaqueGradient = (NAdvancedGradientFillStyle)m_AdvancedGradientDescription.Clone();
			opaqueGradient.BackgroundColor = Color.FromArgb(0xFF, opaqueGradient.BackgroundColor);

			m_Bitmap = opaqueGradient.GetBitmap(new NSize(szBitmapSize), PixelFormat.Format32bppArgb);
		}

		public override object Clone()
		{
			// The clone shares neither the gradient description nor the bitmap, so changing or
			// disposing one item's state never affects another.
			NAdvancedGradientImageItem clonedObj = (NAdvancedGradientImageItem)MemberwiseClone();
			if( m_AdvancedGradientDescription != null )
				clonedObj.m_AdvancedGradientDescription = (NAdvancedGradientFillStyle)m_AdvancedGradientDescription.Clone();
			clonedObj.m_Bitmap = null;
			return clonedObj;
		}

		public override void SetAlpha( int nAlpha )
		{
			// Changing the alpha changes how OnRequestBitmap draws, so the cached image is
			// cleared.
			m_AdvancedGradientDescription.BackgroundColor = Color.FromArgb( nAlpha, m_AdvancedGradientDescription.BackgroundColor );
			Clear();
		}

		/// <summary>
		/// Used from the subclasses to determine if the bitmap size is significant
		/// </summary>
		/// <returns></returns>
		protected override bool IsBitmapSizeRelevant()
		{
			// The gradient bitmap is regenerated from the description and does not depend on a
			// specific size.
			return false;
		}

		protected bool m_bStoreInGallery;

		protected string m_sAlias;

		protected NAdvancedGradientFillStyle m_AdvancedGradientDescription;
	}
}
