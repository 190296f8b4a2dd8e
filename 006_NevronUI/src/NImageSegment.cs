using System.Drawing;
using System.Drawing.Imaging;

using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Class representing an image segment
	/// </summary>
	public class NImageSegment
	{
		#region Fields

		/// <summary>
		/// Segment source rectangle
		/// </summary>
		internal Rectangle			SourceRect;
		/// <summary>
		/// Segment destination rectangle
		/// </summary>
		internal Rectangle			DestinationRect;
		/// <summary>
		/// Segment direction
		/// </summary>
		internal ImageSegment		Segment;

		/// <summary>
		/// The coordinates (relative to the source rect) of the transparent pixels in the image part
		/// </summary>
		public Rectangle[] TransparentPixels;

		/// <summary>
		/// Segment image. This is a disposable resource.
		/// </summary>
		public Bitmap ImagePart;

		/// <summary>
		/// Indicates whether this image segment is visible
		/// </summary>
		public bool Visible;

		#endregion
	
		///////////////////////////////////////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NImageSegment()
		{
			SourceRect = Rectangle.Empty;
			DestinationRect = Rectangle.Empty;
			Segment = ImageSegment.Inner;
			Visible = true;
		}

		#endregion

		#region Internal

		/// <summary>
		/// Updates the destination rectangle of the segment
		/// </summary>
		public void Update(RectangleF bounds, NPadding margins)
		{
			float top = bounds.Top;
			float left = bounds.Left;
			float width = bounds.Width;
			float height = bounds.Height;
			float bottom = top + height;

			// Total horizontal and vertical margins that the edge and inner parts lose from the
			// bounds.
			float hp = margins.Left + margins.Right;
			float vp = margins.Top + margins.Bottom;

			RectangleF result = RectangleF.Empty;

			switch(Segment)
			{
				case ImageSegment.TopLeft :
					result = new RectangleF(left, top, 
						margins.Left, margins.Top);
					break;

				case ImageSegment.Top :
					// Edges stretch between the corners; bounds 100 wide with 10 left and right
					// margins give a top part at left + 10, 80 wide.
					result = new RectangleF(left + margins.Left, top, 
						width - hp, margins.Top);
					break;

				case ImageSegment.TopRight :
					result = new RectangleF(left + (width - margins.Right), top, 
						margins.Right, margins.Top);
					break;

				case ImageSegment.Right :
					result = new RectangleF(left + (width - margins.Right), 
						top + margins.Top, margins.Right, height - vp);
					break;

				case ImageSegment.BottomRight :
					result = new RectangleF( left + (width - margins.Right), 
						bottom - margins.Bottom, margins.Right, margins.Bottom);
					break;

				case ImageSegment.Bottom :
					result = new RectangleF(left + margins.Left, 
						bottom - margins.Bottom, width - hp, margins.Bottom);
					break;

				case ImageSegment.BottomLeft :
					result = new RectangleF(left, bottom - margins.Bottom, 
						margins.Left, margins.Bottom);
					break;

				case ImageSegment.Left :
					result = new RectangleF(left, top + margins.Top, 
						margins.Left, height - vp);
					break;

				case ImageSegment.Inner :
					result = new RectangleF(left + margins.Left, top + margins.Top, 
						width - hp, height - vp);
					// Margins larger than the bounds give a negative width or height here.
					break;
			}

			// Rounded to whole pixels for drawing.
			DestinationRect = Rectangle.Round(result);
		}


		#region Image part creation

		internal void CreateImagePart_ORIGINAL(Image img)
		{
		}
		/// <summary>
		/// Creates a bitmap that will serve as an image segment
		/// </summary>
		/// <param name="bmp">The complete area of the bitmap that is to be turned into an image segment</param>
		internal void CreateImagePart(Bitmap bmp)
		{
			// dispose the previous bitmap if any
			if(ImagePart != null)
				ImagePart.Dispose();

			// save the bitmap
			this.ImagePart = bmp;

			// A null bitmap keeps the old TransparentPixels array.
			if(bmp != null)
				this.TransparentPixels = NPathHelper.GetBitmapTransparentPixels(bmp, Color.Empty);
		}

		#endregion

		/// <summary>
		/// Disposes the image segment
		/// </summary>
		internal void Dispose()
		{
			if(ImagePart != null)
				ImagePart.Dispose();
		}

		#endregion
	}
}
