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

		protected override void PaintPreview(Graphics g, Rectangle bounds)
		{
			if (m_Bitmap == null)
				return;

			using (ImageAttributes attributes = new ImageAttributes())
			{
				ColorMatrix matrix = new ColorMatrix();
				matrix.Matrix33 = m_Alpha / 255f;
				attributes.SetColorMatrix(matrix);

				if (m_TextureMappingStyle != null && m_TextureMappingStyle.MappingLayout == MapLayout.Tiled)
				{
					attributes.SetWrapMode(WrapMode.Tile);
					using (TextureBrush brush = new TextureBrush(m_Bitmap, new Rectangle(0, 0, m_Bitmap.Width, m_Bitmap.Height), attributes))
						g.FillRectangle(brush, bounds);
				}
				else
				{
					g.DrawImage(m_Bitmap, bounds, 0, 0, m_Bitmap.Width, m_Bitmap.Height, GraphicsUnit.Pixel, attributes);
				}
			}
		}

		private string m_FileName;
		private Bitmap m_Bitmap;
		private byte m_Alpha;
	}
}
