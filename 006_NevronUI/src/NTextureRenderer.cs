using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.UI
{
	/// <summary>
	/// This class performs texture rendering. 
	/// </summary>
	public sealed class NTextureRenderer
	{
		#region Constructor

		/// <summary>
		/// Constructor. Hidden to prevent construction.
		/// </summary>
		private NTextureRenderer()
		{
		}

		#endregion

		#region Static Methods

		/// <summary>
		/// Fills the specified rectangle by using the specified texture.
		/// </summary>
		public static void FillRect(Graphics g, Rectangle r, TextureBrush brush)
		{
			// The brush transform is moved to the rectangle's corner so the texture is anchored
			// there; the brush is left carrying that transform.
			Matrix mat = new System.Drawing.Drawing2D.Matrix();

			mat.Translate(r.X, r.Y);
			brush.Transform = mat;

			g.FillRectangle(brush, r);

			mat.Dispose();
		}

		#endregion
	}
}
