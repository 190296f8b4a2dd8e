/*
 * Builds GDI+ brushes for the UI. One method makes a brush that tiles a 2x2 checkerboard of two
 * colors across any filled area. The other gives a linear gradient brush one of three cached blend
 * profiles, chosen by a style value.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.UI
{
	public sealed class NBrushHelper
	{
		///////////////////////////////////////////////////////////////////////
		#region Private Constructors

		private NBrushHelper(){}

		#endregion

		///////////////////////////////////////////////////////////////////////
		#region Public Static Methods

		/// <summary>
		/// Creates a half tone brush using two nonempty colors
		/// </summary>
		public static TextureBrush CreateHalfToneBrush(Color light, Color dark)
		{
			// Light goes on the diagonal (0,0) and (1,1) and dark on the other two pixels, so Tile
			// mode gives alternating light and dark pixels in both directions.
			Bitmap textureBmp = new Bitmap(2, 2);
			textureBmp.SetPixel(0, 0, light);
			textureBmp.SetPixel(0, 1, dark);
			textureBmp.SetPixel(1, 0, dark);
			textureBmp.SetPixel(1, 1, light);
			TextureBrush brush = new TextureBrush(textureBmp, WrapMode.Tile);
			textureBmp.Dispose();
			return brush;
		}
		/// <summary>
		/// Applies a blend to a brush
		/// </summary>
		public static void ApplyBlend(LinearGradientBrush brush, BlendStyle style)
		{
			// A null brush is ignored without error.
			if(brush == null)
				return;

			// Any other style value leaves the brush's current Blend unchanged.
			switch(style)
			{
				case BlendStyle.Aqua:
					brush.Blend = NGdiCache.VistaBlend;
					break;
				case BlendStyle.Glass:
					brush.Blend = NGdiCache.AeroBlend;
					break;
				case BlendStyle.Tube:
					brush.Blend = NGdiCache.TubeBlend;
					break;
			}
		}


		#endregion
	}
}
