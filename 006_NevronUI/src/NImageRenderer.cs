using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

using Nevron.Utility;

namespace Nevron.UI
{
	#region NImageRenderer
	/// <summary>
	/// Provides static methods for drawing images.
	/// </summary>
	public sealed class NImageRenderer
	{
		#region Constructors
		private NImageRenderer()
		{}
		#endregion
		
		#region Public Methods

		#region DrawImage1
		/// <summary>
		/// Draws an image within a rectangle according to the specified render options.
		/// </summary>
		/// <param name="g">Graphics object representing the device context onto which the image is rendered.</param>
		/// <param name="img">The image to render.</param>
		/// <param name="options">NImageRenderOptions object specifying rendering options for the image.</param>
		/// <param name="src">Rectangle specifying the source rectangle of the image.</param>
		/// <param name="dest">Rectangle specifying the destination rectangle of the image.</param>
		public static void DrawImage(Graphics g, Image img, NImageRenderOptions options, Rectangle src, Rectangle dest)
		{
			// An empty destination has nothing to fill. A null image is ignored and nothing is
			// drawn.
			if(img == null || dest == Rectangle.Empty)
				return;

			// create bitmap
			Bitmap bmp = new Bitmap(img.Width, img.Height);
			// The source portion is stretched onto a bitmap the size of the whole image so that
			// alpha and gray-scale can edit its pixels without touching img.
			Graphics gr = Graphics.FromImage(bmp);
			Rectangle r = new Rectangle(0, 0, img.Width, img.Height);
			// draw image
			gr.DrawImage(img, r, src.X, src.Y, src.Width, src.Height, GraphicsUnit.Pixel, options.m_Attributes);

			// apply additional options
			if(options.m_Alpha < 1f)
				ApplyAlpha(bmp, options.m_Alpha);

			// Gray-scale runs after alpha and ToGrayScale leaves the alpha byte as it is, so a
			// lowered alpha is kept in the gray result.
			if(options.m_Grayscale)
				ToGrayScale(bmp, options.m_GrayScaleIntensity);

			// draw the image
			TextureBrush tb = new TextureBrush(bmp, options.m_Wrapmode);
			// The texture brush is anchored at the destination's top-left corner. Without the
			// translation the tiles would line up with the device origin and appear shifted.
			Matrix m = new Matrix();
			m.Translate(dest.X, dest.Y);
			tb.Transform = m;
			g.FillRectangle(tb, dest);
			tb.Dispose();

			// Disposal happens only after FillRectangle has finished using the bitmap through the
			// brush.
			bmp.Dispose();
			gr.Dispose();
			m.Dispose();
		}
		#endregion

		#region DrawImage2
		/// <summary>
		/// Draws a specific portion of an image. The portion of the image, is specified via a pair 
		/// of rectangles, the first one specifying the portion to be drawn within the specified source rectangle.
		/// </summary>
		/// <param name="g">Graphics object representing the device context onto which the image is rendered.</param>
		/// <param name="img">The image to render.</param>
		/// <param name="src">Rectangle specifying the source rectangle of the image.</param>
		/// <param name="dest">Rectangle specifying the destination rectangle of the image.</param>
		///<param name="mode">WrapMode that specifies how repeated copies of the image used to fill the area are tiled. </param>
		///<param name="grayscale">Value indicating whether to draw the image in gray-scale.</param>
		/// <param name="alpha">Alpha that specifies the image transparency.</param>
		public static void DrawImage(Graphics g, Image img, Rectangle src, Rectangle dest, WrapMode mode, bool grayscale, float alpha)
		{
			if(img == null || dest == Rectangle.Empty)
				return;

			// create bitmap
			Bitmap bmp = new Bitmap(img.Width, img.Height);
			Graphics gr = Graphics.FromImage(bmp);
			Rectangle r = new Rectangle(0, 0, img.Width, img.Height);
			// draw image
			gr.DrawImage(img, r, src.X, src.Y, src.Width, src.Height, GraphicsUnit.Pixel);

			// apply additional options
			if(alpha < 1f)
				ApplyAlpha(bmp, alpha);

			// Uses a fixed divisor of 3, which averages three channels.
			if(grayscale)
				ToGrayScale(bmp, 3);

			// draw the image
			TextureBrush tb = new TextureBrush(bmp, mode);
			Matrix m = new Matrix();
			m.Translate(dest.X, dest.Y);
			tb.Transform = m;
			g.FillRectangle(tb, dest);

			tb.Dispose();
			bmp.Dispose();
			gr.Dispose();
			m.Dispose();
		}
		#endregion

		#region DrawImageDisabled1
		/// <summary>
		/// Draws an image disabled within a rectangle according to the specified render options.
		/// </summary>
		/// <param name="g">Graphics object representing the device context onto which the image is rendered.</param>
		/// <param name="img">The image to render.</param>
		/// <param name="options">NImageRenderOptions object specifying rendering options for the image.</param>
		/// <param name="src">Rectangle specifying the source rectangle of the image.</param>
		/// <param name="dest">Rectangle specifying the destination rectangle of the image.</param>
		public static void DrawImageDisabled(Graphics g, Image img, NImageRenderOptions options, Rectangle src, Rectangle dest)
		{
			if(img == null || dest == Rectangle.Empty)
				return;

			// create bitmap
			Bitmap bmp = new Bitmap(img.Width, img.Height);
			Graphics gr = Graphics.FromImage(bmp);
			Rectangle r = new Rectangle(0, 0, img.Width, img.Height);
			// draw image
			gr.DrawImage(img, r, src.X, src.Y, src.Width, src.Height, GraphicsUnit.Pixel, options.m_Attributes);

			// draw as disabled
			ToGrayScale(bmp, 4);
			// Disabled look: the pixels are made gray and then their alpha is cut to half. The
			// divisor 4 also makes the gray darker than an average of three channels would.
			ApplyAlpha(bmp, 0.5f);

			// draw the image
			TextureBrush tb = new TextureBrush(bmp, options.m_Wrapmode);
			Matrix m = new Matrix();
			m.Translate(dest.X, dest.Y);
			tb.Transform = m;
			g.FillRectangle(tb, dest);
			tb.Dispose();

			bmp.Dispose();
			gr.Dispose();
			m.Dispose();
		}
		#endregion

		#region DrawImageDisabled2
		/// <summary>
		/// Draws a specific portion of an image disabled. 
		/// The portion of the image, is specified via a pair of rectangles, the first one specifying 
		/// the portion to be drawn within the specified source rectangle.
		/// </summary>
		/// <param name="g">Graphics object representing the device context onto which the image is rendered.</param>
		/// <param name="img">The image to render.</param>
		/// <param name="src">Rectangle specifying the source rectangle of the image.</param>
		/// <param name="dest">Rectangle specifying the destination rectangle of the image.</param>
		///<param name="mode">WrapMode that specifies how repeated copies of the image used to fill the area are tiled. </param>
		public static void DrawImageDisabled(Graphics g, Image img, Rectangle src, Rectangle dest, WrapMode mode)
		{
			if(img == null || dest == Rectangle.Empty)
				return;

			// create bitmap
			Bitmap bmp = new Bitmap(img.Width, img.Height);
			Graphics gr = Graphics.FromImage(bmp);
			Rectangle r = new Rectangle(0, 0, img.Width, img.Height);
			// draw image
			gr.DrawImage(img, r, src.X, src.Y, src.Width, src.Height, GraphicsUnit.Pixel);

			// draw as disabled
			ToGrayScale(bmp, 4);
			ApplyAlpha(bmp, 0.5f);

			// draw the image
			TextureBrush tb = new TextureBrush(bmp, mode);
			Matrix m = new Matrix();
			m.Translate(dest.X, dest.Y);
			tb.Transform = m;
			g.FillRectangle(tb, dest);
			tb.Dispose();

			bmp.Dispose();
			gr.Dispose();
			m.Dispose();
		}
		#endregion

		#region ApplyAlpha
		/// <summary>
		/// Applies an alpha factor to a specified bitmap.
		/// </summary>
		/// <param name="bitmap">Bitmap to apply the alpha factor on.</param>
		/// <param name="fAlpha">Alpha factor</param>
		public static unsafe void ApplyAlpha(Bitmap bitmap, float fAlpha)
		{
			int w = bitmap.Width, 
				h = bitmap.Height;

			// lock bitmap
			BitmapData bmData = bitmap.LockBits(new Rectangle(0, 0, w, h), 
				ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);
		
			// convert the float parameter to a byte parameter in order to 
			// speed up the subsequent calculations
			byte bAlpha = (byte)(fAlpha * 255);

			// scan data and convert to the type of the pointer 
			// so that the first byte is thesame as scan0
			IntPtr scan0 = bmData.Scan0;
			// ApplyAlpha assumes each row is exactly w * 4 bytes and never steps by Stride, which
			// holds for 32bpp ARGB where every pixel is already 4-byte aligned.
			byte* p = (byte*)(void*)scan0;

			// Since the destination bitmap is in the Format32bppArgb format each 
			// pixel is 4 bytes. The first byte in each pixel is the blue, the second 
			// is the green channel, the third is the red channel and the forth byte is 
			// the alpha channel. Offset the pointer by 3 to reach the alpha channel.
			p += 3;
			// scan
			for(int y = 0 ; y < h ; y++)
			{
				for(int x = 0 ; x < w ; x++)
				{
					// set the alpha in the current pixel
					*p = (byte)((*p * bAlpha)  / 255);

					// scan to next pixel - because the destination pixel format is 32bppArgb
					p += 4;
				}
			}
			// unlock bitmap
			bitmap.UnlockBits(bmData);
		}
		#endregion

		#region ToGrayScale
		/// <summary>
		/// Converts the specified bitmap to gray scale.
		/// </summary>
		/// <param name="bitmap">Bitmap to apply the gray scale on.</param>
		/// <param name="intensity">Denisty of gray scale.</param>
		public static unsafe void ToGrayScale(Bitmap bitmap, byte intensity)
		{
			int w = bitmap.Width, h = bitmap.Height;

			// lock bitmap
			BitmapData bmData = bitmap.LockBits(new Rectangle(0, 0, w, h), 
				ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);

			// scan data and convert to the type of the pointer 
			// so that the first byte is thesame as scan0
			byte* p = (byte*)(void*)bmData.Scan0;

			// to get the next row we need to get the distance 
			int offset = bmData.Stride;

			// scan the image
			for (int y = 0; y < h; ++y)
			{
				// Each row starts from p so that any padding at the end of a stride is skipped,
				// and p advances by Stride after the row.
				byte* pCur = p;
				for (int x = 0; x < w; ++x)
				{
					// calculate the gray value for the current pixel 
					byte clrResult = (byte)((pCur[0] + pCur[1] + pCur[2]) / intensity);

					// set the gray value for the current pixel pixel 
					// to the result valeu for each channel
					pCur[0] = clrResult;
					// Alpha in pCur[3] is left as it was, so transparency survives the gray
					// conversion.
					pCur[1] = clrResult;
					pCur[2] = clrResult;

					// move the pointer to the next pixel
					pCur += 4;
				}

				// add the offset to move to the next row
				p += offset;
			}
			// unlock bitmap
			bitmap.UnlockBits(bmData);
		}
		#endregion

		#region SetBrightness
		/// <summary>
		/// Set the brightness for each channel depands on the specified brightness value
		/// </summary>
		/// <param name="bitmap">Bitmap to operate on.</param>
		/// <param name="brightness">Brightness value</param>
		public static unsafe void SetBrightness(Bitmap bitmap, int brightness)
		{
			// do nothing if parameter out of range
			if(brightness < -255 || brightness > 255)
				return;

			int w = bitmap.Width;
			int h = bitmap.Height;

			// lock bitmap
			BitmapData bmData = bitmap.LockBits(new Rectangle(0,0, w, h), 
				ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);

			// get the distance to the next scan line
			int nOffset = bmData.Stride;

			// nVal is an int so the sum can go below 0 or above 255 before it is clamped. For
			// example, 250 + 20 = 270 clamps to 255.
			int nVal = 0;

			IntPtr scan0 = bmData.Scan0;
			// scan data and convert to the type of the pointer 
			// so that the first byte is thesame as scan0
			byte* pPixel = (byte*)(void*)scan0;

			// make the calculation once for speed
			w *= 4;

			// scan the image
			for(int y = 0 ; y < h; y++)
			{
				// w has already been multiplied by 4, so x counts bytes and the loop steps one
				// pixel at a time. The pointer is never moved to the next stride, so rows are
				// assumed to be packed with no padding.
				for(int x = 0 ; x < w ; x += 4)			
				{
					// set the blue
					nVal = *pPixel + brightness;

					if(nVal < 0)   
						nVal = 0;
					if(nVal > 255) 
						nVal = 255;

					*pPixel = (byte)nVal;

					// set the green
					pPixel ++;
					nVal = *pPixel + brightness;
					if(nVal < 0)   
						nVal = 0;
					if(nVal > 255) 
						nVal = 255;
					*pPixel = (byte)nVal;

					// set the red 
					pPixel ++;
					nVal = *pPixel + brightness;
					if(nVal < 0)	
						nVal = 0;
					if(nVal > 255)	
						nVal = 255;
					*pPixel = (byte)nVal;

					// leave alpha unchanged
					pPixel ++;
					// The fourth increment skips alpha so pPixel points at the next pixel's blue
					// byte.
					pPixel ++; 

				}
			}
			// unlock bitmap
			bitmap.UnlockBits(bmData);
		}
		#endregion

		#region CaptureScreen
		/// <summary>
		/// Captures the specified screen rectangle as an Image.
		/// </summary>
		/// <param name="screenBounds"> Screen bounds to capture.</param>
		/// <returns>The captured image.</returns>
		public static Bitmap CaptureScreen(Rectangle screenBounds)
		{
			// capture the entire screen
			IntPtr hDCScreen = NUser32.GetWindowDC(IntPtr.Zero);

			// create a bitmap to receive the capture
			Bitmap bitmap = new Bitmap(
				screenBounds.Width, 
				screenBounds.Height, 
				System.Drawing.Imaging.PixelFormat.Format32bppArgb);

			// The screen DC comes from the desktop window (IntPtr.Zero) and must be released with
			// the same window handle, as happens below.
			Graphics g = Graphics.FromImage(bitmap);
			// The HDC must be released before the Graphics object is disposed, or the Graphics
			// stays locked.
			IntPtr dcDest = g.GetHdc();

			// blit the requested portion of the screen to the image (SRCCOPY)
			NGdi32.BitBlt(
				dcDest, 
				0, 
				0, 
				screenBounds.Width,
				screenBounds.Height , 
				hDCScreen, 
				screenBounds.Left, 
				screenBounds.Top, 
				0x00CC0020u);

			// release the hDC
			g.ReleaseHdc(dcDest);
			
			// release graphics
			g.Dispose();

			// release the screen DC
			NUser32.ReleaseDC(IntPtr.Zero, hDCScreen);

			// The caller owns the returned bitmap and must dispose it.
			return bitmap;
		}
		#endregion

		#region GetImagePart
		/// <summary>
		/// Crops the specified part of an image.
		/// </summary>
		/// <param name="source">The original image.</param>
		/// <param name="rect">The rectangle which specifies the part to be cropped.</param>
		/// <returns>The cropped image or null if the rectangle is empty.</returns>
		public static Bitmap GetImagePart(Image source, Rectangle rect)
		{
			int width = rect.Width;
			int height = rect.Height;

			// Returns null for degenerate rectangles, because a Bitmap cannot have a zero or
			// negative size.
			if(width <=0 || height <= 0)
				return null;

			// create a bitmap to receive the capture
			Bitmap res = new Bitmap(
				width, 
				height, 
			System.Drawing.Imaging.PixelFormat.Format32bppArgb);

			Graphics g = Graphics.FromImage(res);

			Rectangle destRect = new Rectangle(0, 0, width, height);
			// Copies 1:1 pixels from rect's origin. Parts of rect that lie outside source stay
			// transparent.
			g.DrawImage(source, destRect, rect.Left, rect.Top, width, height, GraphicsUnit.Pixel);

			g.Dispose();
			
			return res;
		}
		#endregion
		#endregion
	}
	#endregion
}
