using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;

using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Text;
using Nevron.GraphicsCore.Text.View;
using Nevron.GraphicsCore.Text.Builders;

namespace Nevron.UI
{	
	/// <summary>
	/// This class provides static methods for measuring and drawing Text
	/// </summary>
	public sealed class NTextRenderer
	{
		#region enum FontQuality
		/// <summary>
		/// Windows font quality
		/// </summary>
		private enum FontQuality
		{
			/// <summary> 
			/// Appearance is unimportant
			/// </summary>
			Default = 0,
			/// <summary>
			/// Appearance is less important than when the font is created
			/// </summary>
			Draft = 1,
			/// <summary>
			/// Character quality (such as antialiasing) is more important than exact matching of the logical-font attributes
			/// </summary>
			Proof = 2,
			/// <summary>
			/// Font is never antialiased. 
			/// </summary>
			NonAntiAliased = 3,
			/// <summary>
			/// Font is always antialiased if possible
			/// </summary>
			AntiAliased = 4,
			/// <summary> 
			/// Text is rendered using ClearType antialiasing when possible
			/// </summary>
			ClearType = 5,
			/// <summary>
			/// Text is rendered using natural ClearType antialiasing when possible
			/// </summary>
			ClearTypeNatural = 6

		};
		#endregion

		#region Constructors
		/// <summary>
		/// The class consists of static methods only, so no objects are created
		/// </summary>
		private NTextRenderer()
		{
		}
		#endregion

		#region Measure Text methods
		/// <summary>
		/// Measures the text drawn with Win32 API using the specified
		/// graphics, font and flags
		/// </summary>
		/// <param name="g">The Graphics to use for measurements</param>
		/// <param name="r">The rectangle limits</param>
		/// <param name="text">The text to measure</param>
		/// <param name="f">The Font</param>
		/// <param name="flags">The use DrawText flags</param>
		/// <returns>Drawn text size</returns>
		public static Size MeasureText(Graphics g, Rectangle r, string text, Font f, int flags)
		{	
			//return if no text
			if (text == null || text.Length == 0)
				return Size.Empty;

			//return if no positive dimensionf
			if (r.Width <= 0 || r.Height <= 0)
				return Size.Empty;
			
			// The GDI font is built from the managed font, using a quality that matches the
			// Graphics text rendering hint.
			NGdi32.LOGFONT lf = new NGdi32.LOGFONT();
			f.ToLogFont(lf);
			//set the proper font quality
			lf.lfQuality = (byte)FontQualityFromTextRenderingHint(g);
		
			NHdcWrapper dc = new NHdcWrapper(g);
            nint hDC = dc.GetHdc();

			//Create the font
            nint hFont = NGdi32.CreateFontIndirect(lf);

			//Init the rect structure
			NWin32.RECT rect = new NWin32.RECT();

			rect.left	=	r.Left;
			rect.right	=	r.Right;
			rect.top	=	r.Top;
			rect.bottom	=	r.Bottom;

			//Select font
            nint hFontOrig = NGdi32.SelectObject(hDC, hFont);
			
			//add the calc rect flag to the flags
			flags |= (int)NWin32.DrawTextFormatFlags.DT_CALCRECT;

			//remove the centering flags
			flags &= ~((int)(NWin32.DrawTextFormatFlags.DT_CENTER | NWin32.DrawTextFormatFlags.DT_VCENTER));

			//draw the text
			NUser32.DrawText(hDC, text, text.Length, ref rect, flags);

			//restore the font
			NGdi32.SelectObject(hDC, hFontOrig);
			
			//delete the new font
			NGdi32.DeleteObject(hFont);

			//dispose the DC; also releases the handle
			dc.Dispose();

			//get the size of the rectangle
			return new Size(rect.right - rect.left, rect.bottom - rect.top);
		}

        /// <summary>
        /// Measures the text drawn as formatted rich text
        /// </summary>
        /// <param name="device">The device to use for measurements</param>
        /// <param name="r">The rectangle limits</param>
        /// <param name="text">The text to measure</param>
        /// <param name="style">The style which to use for text drawing</param>
        /// <returns>Drawn text size</returns>
        public static Size MeasureRichText(NGraphicsDevice device, Rectangle r, string text, Nevron.GraphicsCore.Text.NStyle style)
        {
            // Lays out the text in a view the size of r and returns the longest line's width by
            // the layout height, each rounded up by 1.
            DocumentFrameView view = new DocumentFrameView(new NMarginsF(0, 0, 0, 0));
            view.ViewSize = new NSizeF(r.Width, r.Height);
            
            //create the view context
            TextRenderingContext viewContext = new TextRenderingContext(device);
            viewContext.DisplayNonVisibleAtoms = false;

            //parse the text
            NXmlTextDocumentBuilder builder = new NXmlTextDocumentBuilder();
            NTextDocument textDocument = builder.Build(text);
            textDocument.Style = style;

            view.InsertRange(0, textDocument.CreateFrames(device, false));
            view.RecalcLayout(viewContext);
            NRectangleF bounds = view.GetBounds();
            float longestLineWidth = view.GetLongestLine().GetLength();
            // The view's children and the document's view state are cleared so nothing from this
            // measurement stays attached.
            view.RemoveAllChildren();
            textDocument.ClearViewState();

            //create the bounding size
            return new Size((int)(longestLineWidth + 1), (int)(bounds.Height + 1));
        }

        #endregion

        #region Draw Text methods
        /// <summary>
		/// Draws the text using Win32 API DrawText
		/// </summary>
		/// <param name="g">The graphics to use for drawing</param>
		/// <param name="f">The System.Drawing.Font to use for drawing, should be already scaled</param>
		/// <param name="r">The rectancle limits</param>
		/// <param name="text">The text to draw</param>
		/// <param name="fore">The colod to draw with</param>
		/// <param name="flags">The Win32 flags - use NWin32.DrawTextFormatFlags flags</param>
		public static void DrawText(Graphics g, Font f, Rectangle r, string text, Color fore, int flags)
		{
			//Do not draw if !(Positive) dimension
			if (r.Width <= 0 || r.Height <= 0)
				return;

			//do not draw if no text
			if (text == null || text.Length == 0)
				return;
			
			NGdi32.LOGFONT lf = new NGdi32.LOGFONT();
			f.ToLogFont(lf);

			//set the proper font quality
			lf.lfQuality = (byte)FontQualityFromTextRenderingHint(g);

			NHdcWrapper dc = new NHdcWrapper(g);
			nint hDC = dc.GetHdc();

			nint hFont = NGdi32.CreateFontIndirect(lf);

			//Init the rect structure
			NWin32.RECT rect = new NWin32.RECT();
			rect.left	=	r.Left;
			rect.top	=	r.Top;
			rect.right	=	rect.left + r.Width;
			rect.bottom	=	rect.top + r.Height;

			//Select font
			nint hFontOrig = NGdi32.SelectObject(hDC,hFont);
			// Mode 1 is transparent, so the text leaves the background behind it unpainted. The
			// previous mode is put back afterwards.
			int hMode = NGdi32.SetBkMode(hDC, 1);
			
			//Draw the text
			NGdi32.SetTextColor(hDC, NUser32.RGB(fore.R, fore.G, fore.B));
			NUser32.DrawText(hDC,text,text.Length ,ref rect,flags);

			//Restore the font
			NGdi32.SelectObject(hDC,hFontOrig);
			NGdi32.SetBkMode(hDC,hMode);
			NGdi32.DeleteObject(hFont);

			dc.Dispose();
		}

		/// <summary>
		/// Draws the text using Win32 API DrawText
		/// </summary>
		/// <param name="g">The graphics to use for drawing</param>
		/// <param name="f">The System.Drawing.Font to use for drawing, should be already scaled</param>
		/// <param name="r">The rectancle limits</param>
		/// <param name="text">The text to draw</param>
		/// <param name="fore">The colod to draw with</param>
		/// <param name="flags">The Win32 flags - use NWin32.DrawTextFormatFlags flags</param>
		/// <param name="orientation">The Text's orientation</param>
		public static void DrawText(Graphics g, Font f, Rectangle r, string text, Color fore, int flags, TextOrientation orientation)
		{
			//Do not draw if !(Positive) dimension
			if (r.Width <= 0 || r.Height <= 0)
				return;

			//do not draw if no text
			if (text == null || text.Length == 0)
				return;

			if (orientation == TextOrientation.Horizontal)
			{
				DrawText(g, f, r, text, fore, flags);
				return;
			}

			// Width and height are swapped because the text is drawn level first and then turned.
			// For a 20 by 100 rectangle, the text goes into a 100 by 20 bitmap, and rotating it
			// gives 20 by 100 again.
			Size szOrig = new Size(r.Height, r.Width);
			
			// A premultiplied ARGB bitmap is used so the area around the text stays transparent
			// when it is drawn onto g.
			Bitmap bmp = new Bitmap(szOrig.Width, szOrig.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb);
			Graphics gTemp = Graphics.FromImage(bmp);
			DrawText(gTemp, f, new Rectangle(Point.Empty, szOrig), text, fore, flags);

			switch (orientation)
			{
				case TextOrientation.Vertical90: 
					bmp.RotateFlip(RotateFlipType.Rotate90FlipNone);
					break;
				case TextOrientation.Vertical270: 
					bmp.RotateFlip(RotateFlipType.Rotate270FlipNone);
					break;
			}

			//draw the text
			g.DrawImage(bmp, r);
			gTemp.Dispose();
			bmp.Dispose();
		}
		
		
		/// <summary>
		/// Draws the text using GDI+ Graphics.DrawString method
		/// </summary>
		/// <param name="g">The graphics to use for drawing</param>
		/// <param name="f">The System.Drawing.Font to use for drawing, should be already scaled</param>
		/// <param name="r">The rectancle limits</param>
		/// <param name="text">The text to draw</param>
		/// <param name="c">The colod to draw with</param>
		/// <param name="orientation">Text Orientation</param>
		/// <param name="format">Text formatting options</param>
		public static void DrawTextGdiPlus(Graphics g, Font f, Rectangle r, string text, Color c, TextOrientation orientation, StringFormat format)
		{
			//Do not draw if !(Positive) dimension
			if (r.Width <= 0 || r.Height <= 0)
				return;

			//get the shared brush
			SolidBrush brush		=	NGdiCache.SharedBrush;
			brush.Color = c;

			if (orientation == TextOrientation.Horizontal)
			{
				g.DrawString(text, f, brush, r, format);
				return;
			}
			else
			{
				Size szOrig = new Size(r.Height, r.Width);
				
				Matrix translate = new Matrix();
				
				Rectangle rectTranslated = new Rectangle(0, 0, szOrig.Width, szOrig.Height);

				//apply rotation transform matrix
				switch (orientation)
				{
					case TextOrientation.Vertical90: 					
						// Moving the origin to the top right and turning 90 degrees lays the
						// swapped rectangle over r. For 270 degrees, the origin goes to the bottom
						// left.
						translate.Translate(r.Right, r.Top);
						translate.Rotate(90, MatrixOrder.Prepend);
						break;
					case TextOrientation.Vertical270: 
						translate.Translate(r.Left, r.Bottom);
						translate.Rotate(-90, MatrixOrder.Prepend);
						break;
				}

				Matrix transform = g.Transform;
				// The rotation is combined with any transform already on g, which is put back
				// after drawing.
				translate.Multiply(transform, MatrixOrder.Append);
				g.Transform = translate;
				
				g.DrawString(text, f, brush, rectTranslated, format);
				
				g.Transform = transform;
				translate.Dispose();

				return;

			}
		}
		#endregion

		#region Draw Text Nevron
		/// <summary>
		/// Draws the text using RichText
		/// </summary>
		public static void DrawRichText(Graphics g, Rectangle r, string text, Nevron.GraphicsCore.Text.NStyle style)
		{
			DrawRichText(g, r, text, style, TextOrientation.Horizontal);
		}

		/// <summary>
		/// Draws the text using RichText
		/// </summary>
		public static void DrawRichText(Graphics g, Rectangle r, string text, Nevron.GraphicsCore.Text.NStyle style, TextOrientation to)
		{
            //get the native device
            NGraphicsDevice device = NGdiCache.Device;

            Rectangle rect = r;

            //get the rotation transform
            Matrix rotateTransform = new Matrix();
            switch (to)
            {
                case TextOrientation.Vertical90:
                    rotateTransform.Translate(r.Right, r.Top);
                    rotateTransform.Rotate(90, MatrixOrder.Prepend);

                    rect = new Rectangle(0, 0, r.Height, r.Width);
                    break;
                case TextOrientation.Vertical270:
                    rotateTransform.Translate(r.Left, r.Bottom);
                    rotateTransform.Rotate(-90, MatrixOrder.Prepend);

                    rect = new Rectangle(0, 0, r.Height, r.Width);
                    break;
            }

            //apply the rotate transform
            System.Drawing.Drawing2D.Matrix originalTransform = g.Transform;
            // A rotation is applied first and then any existing transform, so rotated text still
            // follows the caller's transform.
            if (!originalTransform.IsIdentity)
                rotateTransform.Multiply(originalTransform, MatrixOrder.Append);
            g.Transform = rotateTransform;

            //attach the device
            device.Attach(g);

            //create the view
            DocumentFrameView view = new DocumentFrameView(new NMarginsF(0, 0, 0, 0));
            view.ViewSize = new NSizeF(rect.Size);
            
            //create the view context
            TextRenderingContext viewContext = new TextRenderingContext(device);
            viewContext.DisplayNonVisibleAtoms = false;

            //parse the text
            NTextDocument textDocument = new NTextDocument();
            textDocument.Style = style;
            DefaultXmlTextBuilder.Rebuild(textDocument, text);
            view.InsertRange(0, textDocument.CreateFrames(device, false));
            view.RecalcLayout(viewContext);

            //paint the document
            NRectangleF viewBounds = new NRectangleF(rect);
            // Clipping and bounds use the local, possibly swapped rectangle, because the transform
            // places it over r.
            viewContext.ClipRect = viewBounds;
            view.SetBounds(viewBounds);
            view.Render(viewContext);

            //restore the old transform
            g.Transform = originalTransform;

            //clean up
            view.RemoveAllChildren();
            textDocument.ClearViewState();
            rotateTransform.Dispose();

            //detach the device when done
            device.Detach();
        }

		#endregion

		#region Font
		/// <summary>
		/// Converts a System.Drawing.FontStyle to Nevron.GraphicsCore.FontStyleEx
		/// </summary>
		/// <param name="style">The style to convert from</param>
		/// <returns>The constructed font style</returns>
		public static FontStyleEx FontStyleExFromFontStyle(FontStyle style)
		{
			FontStyleEx styleEx = FontStyleEx.Regular;

			if ((style & FontStyle.Bold) == FontStyle.Bold)
				styleEx |= FontStyleEx.Bold;
			
			if ((style & FontStyle.Italic) == FontStyle.Italic)
				styleEx |= FontStyleEx.Italic;
			
			if ((style & FontStyle.Strikeout) == FontStyle.Strikeout)
				styleEx |= FontStyleEx.Strikethrough;

			if ((style & FontStyle.Underline) == FontStyle.Underline)
				styleEx |= FontStyleEx.Underline;

			return styleEx;
		}

		/// <summary>
		/// Cached text formatting used for measuring strings
		/// </summary>
		public static NXmlTextDocumentBuilder DefaultXmlTextBuilder = new NXmlTextDocumentBuilder();
		#endregion

		/// <summary>
		/// Gets the Font quality of the GDI+ Graphics to be used in LOGFONT for Win32
		/// API calls; 
		/// </summary>
		/// <param name="g">The Graphics</param>
		/// <returns>The desired font quality</returns>
		private static FontQuality FontQualityFromTextRenderingHint(Graphics g)
		{
			//Gdi +
			if (g == null)
				return FontQuality.Default;
			
			//Gdi +
			TextRenderingHint th = g.TextRenderingHint;
			// The GDI+ text rendering hint is mapped to the closest LOGFONT quality, and anything
			// unlisted falls back to Default.
			switch (th)
			{
				case TextRenderingHint.SingleBitPerPixelGridFit:
					return FontQuality.Proof;
				case TextRenderingHint.SingleBitPerPixel:
					return FontQuality.Draft;
				case TextRenderingHint.AntiAliasGridFit:
					return FontQuality.AntiAliased;
				case TextRenderingHint.AntiAlias:
					return FontQuality.AntiAliased;
				case TextRenderingHint.ClearTypeGridFit:
				{						
					//Gdi +
					OperatingSystem os = Environment.OSVersion;
					Version osVer = os.Version;
					// Natural ClearType is chosen only when the OS major version is 5 and the
					// minor version is at least 1. Every other version gets plain ClearType.
					if (osVer.Major == 5 && osVer.Minor >= 1)
						return FontQuality.ClearTypeNatural;
					else
						return FontQuality.ClearType;				
				}
				//Gdi +
				default:
					return FontQuality.Default;
			}
		} 
	}
}
