// Stand-in for the outside Nevron.GraphicsCore texture and image fills that the fill-style editors (004)
// edit: a texture fill keeps its texture mapping; an image fill keeps its image (read from a file or a
// copy of a bitmap), the file name and an alpha, and paints the image with that alpha stretched or tiled
// by its mapping.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace Nevron.GraphicsCore
{
	[Serializable]
	public abstract partial class NTextureFillStyle : NFillStyle
	{
		public NTextureMappingStyle m_TextureMappingStyle = new NTextureMappingStyle();
	}

	[Serializable]
	public partial class NImageFillStyle : NTextureFillStyle, IDisposable
	{
		public NImageFillStyle()
		{
			m_Alpha = 255;
		}

		public NImageFillStyle(string fileName) : this()
		{
			m_FileName = fileName;
			using (Bitmap bitmap = new Bitmap(fileName))
				m_Bitmap = new Bitmap(bitmap);
		}

		public NImageFillStyle(Bitmap bitmap) : this(bitmap, 255)
		{
		}

		public NImageFillStyle(Bitmap bitmap, byte alpha)
		{
			m_Bitmap = new Bitmap(bitmap);
			m_Alpha = alpha;
		}

		public string FileName
		{
			get { return m_FileName; }
		}

		public Bitmap Bitmap
		{
			get { return m_Bitmap; }
		}

		public byte Alpha
		{
			get { return m_Alpha; }
			set { m_Alpha = value; }
		}

		/// <summary>Sets the alpha from a transparency percent: 0 is opaque, 100 fully transparent.</summary>
		public void SetTransparencyPercent(int percent)
		{
			m_Alpha = (byte)Math.Round((100 - Math.Max(0, Math.Min(100, percent))) * 255 / 100.0);
		}

		public override bool IsTransparent()
		{
			return m_Bitmap == null || m_Alpha == 0;
		}

		public void Dispose()
		{
			if (m_Bitmap != null)
			{
				m_Bitmap.Dispose();
				m_Bitmap = null;
			}
		}

		/// <summary>A brush that paints the image with its alpha over the bounds: stretched to them, or tiled from
		/// their corner when the mapping tiles. Without an image the fill is clear.</summary>
		public override Brush CreateBrush(RectangleF bounds)
		{
			if (m_Bitmap == null)
				return base.CreateBrush(bounds);

			// the image faded by its alpha first, as a texture brush leaves the colour matrix aside under Mono
			int w = m_Bitmap.Width, h = m_Bitmap.Height;
			using (Bitmap faded = new Bitmap(w, h, PixelFormat.Format32bppArgb))
			using (ImageAttributes attributes = new ImageAttributes())
			{
				ColorMatrix matrix = new ColorMatrix();
				matrix.Matrix33 = m_Alpha / 255f;
				attributes.SetColorMatrix(matrix);
				using (Graphics g = Graphics.FromImage(faded))
					g.DrawImage(m_Bitmap, new Rectangle(0, 0, w, h), 0, 0, w, h, GraphicsUnit.Pixel, attributes);

				TextureBrush brush = new TextureBrush(faded, WrapMode.Tile);
				brush.TranslateTransform(bounds.X, bounds.Y);
				if (m_TextureMappingStyle == null || m_TextureMappingStyle.MappingLayout != MapLayout.Tiled)
					brush.ScaleTransform(Math.Max(1, bounds.Width) / w, Math.Max(1, bounds.Height) / h);
				return brush;
			}
		}

		private string m_FileName;
		private Bitmap m_Bitmap;
		private byte m_Alpha;
	}
}
