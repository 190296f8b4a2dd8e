// Stand-in for the outside Nevron.GraphicsCore image export formats that the editors (004) edit: each
// format is a DOM attribute holding its settings; a raster format names the GDI+ image format it saves.
using System;
using System.Collections;
using System.Drawing.Imaging;
using Nevron.Dom;

namespace Nevron.GraphicsCore
{
	public interface INRasterImageFormat
	{
		ImageFormat GetImageFormat();
		PixelFormat PixelFormat { get; set; }
	}

	[Serializable]
	public abstract partial class NRasterImageFormat : NAttribute, INRasterImageFormat
	{
		protected NRasterImageFormat()
		{
			PixelFormat = PixelFormat.Format32bppArgb;
		}

		public PixelFormat PixelFormat { get; set; }

		public abstract ImageFormat GetImageFormat();

		/// <summary>The bits per pixel of a pixel format.</summary>
		public static int GetPixelFormatBpp(PixelFormat pixelFormat)
		{
			return System.Drawing.Image.GetPixelFormatSize(pixelFormat);
		}
	}

	[Serializable]
	public partial class NBitmapImageFormat : NRasterImageFormat
	{
		public override ImageFormat GetImageFormat() { return ImageFormat.Bmp; }
	}

	[Serializable]
	public partial class NPngImageFormat : NRasterImageFormat
	{
		public override ImageFormat GetImageFormat() { return ImageFormat.Png; }
	}

	[Serializable]
	public partial class NJpegImageFormat : NRasterImageFormat
	{
		public NJpegImageFormat()
		{
			Quality = 90;
		}

		/// <summary>The JPEG quality, 0 to 100.</summary>
		public int Quality { get; set; }

		public override ImageFormat GetImageFormat() { return ImageFormat.Jpeg; }
	}

	[Serializable]
	public partial class NGifImageFormat : NRasterImageFormat
	{
		public override ImageFormat GetImageFormat() { return ImageFormat.Gif; }
	}

	[Serializable]
	public partial class NTiffImageFormat : NRasterImageFormat
	{
		public override ImageFormat GetImageFormat() { return ImageFormat.Tiff; }
	}

	[Serializable]
	public partial class NSvgImageFormat : NAttribute
	{
		public NSvgImageFormat()
		{
			AddSvgHeader = true;
			EmbeddedImageFormat = new NPngImageFormat();
			Attributes = new Hashtable();
			CustomScript = "";
		}

		public bool Compress { get; set; }
		public bool EnableInteractivity { get; set; }
		public bool AddSvgHeader { get; set; }
		public bool EmbedImagesInSvg { get; set; }
		public INRasterImageFormat EmbeddedImageFormat { get; set; }
		/// <summary>Extra attributes of the svg element: name to value.</summary>
		public Hashtable Attributes { get; set; }
		public string CustomScript { get; set; }
	}
}
