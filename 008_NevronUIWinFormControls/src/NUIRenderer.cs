#region Using directives

using System;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Imaging;
using System.Drawing.Printing;

using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.ComponentModel;

using Nevron.UI;
using Nevron.Utility;

#endregion

namespace Nevron.UI.WinForm.Controls
{	
	/// <summary>
	/// Base renderer: instance members draw with a palette plus one shared pen and brush, and
	/// static members take their colors as arguments. Dispose releases the palette along with the
	/// GDI+ objects, so a palette given to this renderer is owned by it.
	/// </summary>
	public abstract class NUIRenderer: IDisposable
	{
		#region Constructors

		/// <summary>
		/// CreatePaletteCore is virtual and runs before a derived constructor body, so overrides
		/// must not rely on fields that a derived constructor sets.
		/// </summary>
		public NUIRenderer()
		{
			// The palette must exist before the change handler is hooked below; an override that
			// leaves it null only loses change notifications.
			CreatePaletteCore();

			// setup the Palette Handling
			if (m_Palette != null)
				m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);

			// create the GDI objects
			this.CreateGDIObjects();

			// create the string formats
			this.CreateStringFormat();
			// create the blends
			this.CreateBlends();
		}

		/// <summary>
		/// The static members are shared by every renderer in the process, so they are built once
		/// here and never disposed.
		/// </summary>
		static NUIRenderer()
		{
			ImageAttributes = new ImageAttributes();

			// create the default string format
			DefaultStringFormat = new StringFormat();
			DefaultStringFormat.Alignment = StringAlignment.Center;
			DefaultStringFormat.LineAlignment = StringAlignment.Center;
			DefaultStringFormat.FormatFlags = StringFormatFlags.NoWrap | StringFormatFlags.NoClip;
			// With NoClip and EllipsisCharacter, text that is too long ends in an ellipsis rather
			// than being cut at the layout edge.
			DefaultStringFormat.Trimming = StringTrimming.EllipsisCharacter;
			DefaultStringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;

			// Built here so the reversible frame methods can select the brush without creating one
			// per call.
			NUIRenderer.CreateHalfToneBrush();
			
			// Set-Up the ImageDisabling ColorMatrix
			float[][] colorMatrix = 
			{ 
					new float[] {0.30f, 0.30f, 0.30f, 1f, 1f}, 
					new float[] {0.10f, 0.10f, 0.10f, 1f, 1f}, 
					new float[] {0.10f, 0.10f, 0.10f, 1f, 1f}, 
					new float[] {0.30f, 0.30f, 0.30f, 1f, 1f}, 
					new float[] {0.08f, 0.08f, 0.08f, 0f, 1f}, 
					new float[] {1.00f, 1.00f, 1.00f, 1f, 1f} 
			};
			// Matrix33 is set after construction and replaces that entry of the table, so the
			// alpha scale for disabled images is 0.6.
			DisabledColorMatrix = new ColorMatrix(colorMatrix);
			DisabledColorMatrix.Matrix33 = 0.6f;		
		}
		#endregion

		#region Protected Attributes

		/// <summary>
		/// A font for drawing symbols.
		/// </summary>
		internal Font		m_SymbolFont;
		/// <summary>
		/// The brush to use. 
		/// </summary>
		protected internal SolidBrush	m_Brush;		
		/// <summary>
		/// The pen to use. 
		/// </summary>
		protected internal Pen			m_Pen;
		/// <summary>
		/// A string format for drawing text. 
		/// </summary>
		internal StringFormat			m_StringFormat;		
		/// <summary>
		/// A general purpose blend. 
		/// </summary>
		protected internal Blend		m_Blend;		
		/// <summary>
		/// A blend for shaping the background.
		/// </summary>
		protected internal Blend		m_BackgroundBlend;		
		/// <summary>
		/// A color blend.
		/// </summary>
		protected internal ColorBlend	m_ColorBlend;		
		/// <summary>
		/// Provides the colors to use for render operations.
		/// </summary>
		protected internal NPalette	m_Palette;
		/// <summary>
		/// Disposed flag
		/// </summary>
		internal bool	m_Disposed = false;

		#endregion		

		#region Public Attributes

		public static ImageAttributes	ImageAttributes;		// image attributes for rendering images with color matrixes and brush remap tables
		public static StringFormat		DefaultStringFormat;	// a default string format that is centered and non wrapable
		public static ColorMatrix		DisabledColorMatrix;	// A color matrix for disabling images
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		public static IntPtr			HalfToneBrush;			// a GDI halftone pattern brush used for reversible frames

		#endregion

		#region Destructor
		/// <summary>
		/// Releases resources and perform other cleanup operations before the object is reclaimed by garbage collection. 
		/// </summary>
		~NUIRenderer()
		{
			// Only the disposed flag is set on the finalizer path, because managed GDI+ wrappers
			// may already have been finalized.
			Dispose(false);
		}
		#endregion

		#region Virtual Dispose

		/// <summary>
		/// Releases the palette and the GDI objects used by this renderer.
		/// </summary>
		protected virtual void Dispose(bool disposing) 
		{
			// A second call does nothing, so Dispose and the finalizer can both run safely.
			if(m_Disposed)
				return;

			if(disposing)
			{
				// The palette is disposed here, so a palette passed to the setter must not be
				// shared with another owner.
				if(m_Palette != null)
					m_Palette.Dispose();
				if(m_Pen != null)
					m_Pen.Dispose();
				if(m_Brush != null)
					m_Brush.Dispose();
				if(this.m_SymbolFont != null)
					this.m_SymbolFont.Dispose();
				if(this.m_StringFormat != null)
					this.m_StringFormat.Dispose();
				
			}
			m_Disposed = true;
		}
		#endregion

		#region Palette events

		/// <summary>
		/// Called when the palette of this renderer
		/// changes.
		/// </summary>
		protected virtual void OnPaletteChanged(NPalette Palette, PaletteChangeEventArgs e)
		{
			// Derived renderers rebuild cached colors in Update; this base class keeps none.
			this.Update();
		}

		#endregion

		#region CreateObjects
		/// <summary>
		/// Creates all palette objects.
		/// </summary>
		protected virtual void CreatePaletteCore()
		{
			m_Palette = new NUIPalette();
		}

		/// <summary>
		/// Creates all GDI objects.
		/// </summary>
		protected virtual void CreateGDIObjects()
		{
			// The color is a placeholder: each method that uses the shared pen or brush sets its
			// color before drawing.
			m_Pen = new Pen(Color.Empty);
			m_Brush = new SolidBrush(Color.Empty);
			// The symbol font draws glyphs by character code, so its face name must not be swapped
			// for a text font.
			m_SymbolFont = new Font("Marlett", 8);
		}

		/// <summary>
		/// Creates the string format used for drawing text.
		/// </summary>
		internal void CreateStringFormat()
		{
			m_StringFormat = new StringFormat();
			m_StringFormat.Alignment = StringAlignment.Center;
			m_StringFormat.LineAlignment = StringAlignment.Center;
			// Unlike DefaultStringFormat, this format clips and does not trim, so long text is cut
			// at the edge without an ellipsis.
			m_StringFormat.FormatFlags = StringFormatFlags.NoWrap;
			m_StringFormat.Trimming = StringTrimming.None;
			m_StringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;
		}

		/// <summary>
		/// Creates the blends.
		/// </summary>
		internal void CreateBlends()
		{
			m_Blend = new Blend();
			// The factors reach 40% of the second color at 70% of the length, then rise steeply to
			// 100% at the far edge.
			m_Blend.Factors = new float[]{0f, 0.4f, 1f};
			m_Blend.Positions = new float[]{0f, 0.7f, 1f};

			m_BackgroundBlend = new Blend();
			// The background reaches the full second color at 58% of the length and stays flat
			// after that.
			m_BackgroundBlend.Factors = new float[]{0f, 1f, 1f};
			m_BackgroundBlend.Positions = new float[]{0f, 0.58f, 1f};

			m_ColorBlend = new ColorBlend();
		}

		/// <summary>
		/// Creates the GDI halftone pattern brush.
		/// </summary>
		internal static void CreateHalfToneBrush()
		{
			// An 8x8 checkerboard: each pixel flips the color, and the extra flip after each
			// column offsets the next column by one, so no two adjacent pixels match.
			Bitmap pattern = new Bitmap(8, 8, PixelFormat.Format32bppArgb);
			Color white = Color.FromArgb(255, 255, 255, 255);
			Color black = Color.FromArgb(255, 0, 0, 0);

			bool isWhite = true;
			for (int x = 0; x < 8; x++)
			{
				for (int y = 0; y < 8; y++)
				{
					pattern.SetPixel(x, y, isWhite ? white : black);
					isWhite = !isWhite;
				}
				isWhite = !isWhite;
			}

			IntPtr hBitmap = pattern.GetHbitmap();

			NGdi32.LOGBRUSH logBrush = new NGdi32.LOGBRUSH();
			logBrush.lbStyle = 3;	// BS_PATTERN
			// The bitmap handle travels through lbHatch, as the pattern brush style requires.
			logBrush.lbHatch = (uint)(int)hBitmap;
			HalfToneBrush = NGdi32.CreateBrushIndirect(ref logBrush);

			NGdi32.DeleteObject(hBitmap);
		}

		/// <summary>
		/// Creates a GDI solid brush with the given color.
		/// </summary>
		internal static IntPtr CreateSolidBrushHandle(Color color)
		{
			NGdi32.LOGBRUSH logBrush = new NGdi32.LOGBRUSH();
			logBrush.lbStyle = 0;	// BS_SOLID
			// ToWin32 gives a COLORREF, which has no alpha, so the alpha of the color is ignored.
			logBrush.lbColor = ColorTranslator.ToWin32(color);
			return NGdi32.CreateBrushIndirect(ref logBrush);
		}
		#endregion

		#region Fills
		/// <summary>
		/// Fills a rectangle with the default gradient of the palette.
		/// </summary>
		public virtual void FillDefault(Graphics g, Rectangle r, float angle)
		{
			// LinearGradientBrush throws on a rectangle with no width or height, so empty areas
			// are skipped before the brush is built.
			if (r.Width == 0 || r.Height == 0)
				return;

			Color firstColor = m_Palette.m_ColorTable.m_ControlGradientBegin.Color;
			Color secondColor = m_Palette.m_ColorTable.m_ControlGradientEnd.Color;

			LinearGradientBrush brush = new LinearGradientBrush(r, firstColor, secondColor, angle);
			// BlendStyle reshapes how the two colors spread across the rectangle; the angle still
			// sets the direction.
			NBrushHelper.ApplyBlend(brush, m_Palette.BlendStyle);

			g.FillRectangle(brush, r);
			brush.Dispose();
		}

		/// <summary>
		/// Fills a rectangle with the hover gradient of the palette.
		/// </summary>
		public virtual void FillHover(Graphics g, Rectangle r, float angle)
		{
			if (r.Width == 0 || r.Height == 0)
				return;

			Color firstColor = m_Palette.m_ColorTable.m_HotGradientBegin.Color;
			Color secondColor = m_Palette.m_ColorTable.m_HotGradientEnd.Color;

			LinearGradientBrush brush = new LinearGradientBrush(r, firstColor, secondColor, angle);
			NBrushHelper.ApplyBlend(brush, m_Palette.BlendStyle);

			g.FillRectangle(brush, r);
			brush.Dispose();
		}

		/// <summary>
		/// Fills a rectangle with the checked gradient of the palette.
		/// </summary>
		public virtual void FillCheck(Graphics g, Rectangle r, float angle)
		{
			if (r.Width == 0 || r.Height == 0)
				return;

			Color firstColor = m_Palette.m_ColorTable.m_CheckedGradientBegin.Color;
			Color secondColor = m_Palette.m_ColorTable.m_CheckedGradientEnd.Color;

			LinearGradientBrush brush = new LinearGradientBrush(r, firstColor, secondColor, angle);			
			NBrushHelper.ApplyBlend(brush, m_Palette.BlendStyle);

			g.FillRectangle(brush, r);
			brush.Dispose();
		}

		/// <summary>
		/// Fills a rectangle with the pushed gradient of the palette.
		/// </summary>
		public virtual void FillPush(Graphics g, Rectangle r, float angle)
		{
			if (r.Width == 0 || r.Height == 0)
				return;

			Color firstColor = m_Palette.m_ColorTable.m_PressedGradientBegin.Color;
			Color secondColor = m_Palette.m_ColorTable.m_PressedGradientEnd.Color;

			LinearGradientBrush brush = new LinearGradientBrush(r, firstColor, secondColor, angle);
			NBrushHelper.ApplyBlend(brush, m_Palette.BlendStyle);

			g.FillRectangle(brush, r);
			brush.Dispose();
		}

		#region ApplyVistaStyle
		/// <summary>
		/// Applies a "Windows Vista" style fill.
		/// </summary>
		public static void FillVistaStyle(Graphics g, Rectangle r, float angle,
			Color c1, Color c2)
		{
			if (r.Width == 0 || r.Height == 0)
				return;

			// Factors 0.6 at position .499 and 0.9 at .500 make a hard step in the middle. The two
			// ends return to factor 0, so both edges show c1.
			LinearGradientBrush brush = new LinearGradientBrush(r, c1, c2, angle);
			Blend blend = new Blend();
			blend.Factors = new float[]{0f, 0.6f, 0.9f, 0f};
			blend.Positions = new float[]{0f, .499f, .500f, 1};
			brush.Blend = blend;

			g.FillRectangle(brush, r);
			brush.Dispose();
		}
		#endregion
	
		#region Focus Rectangle
		/// <summary>
		/// Draws a focus rectangle with a given base color.
		/// </summary>
		public virtual void DrawFocusRect(Graphics g, Rectangle r, Color c)
		{
			// The pen is shared, so its dash style is put back to solid after drawing; later
			// callers expect a solid pen.
			m_Pen.DashStyle = DashStyle.Dot;
			m_Pen.Color = c;
			g.DrawRectangle(m_Pen, r);
			m_Pen.DashStyle = DashStyle.Solid;
		}
		#endregion
		#endregion

		#region Disposal

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		#endregion

		#region Instance Section

		#region DrawArrow

		/// <summary>
		/// Draws an arrow with the current render operation brushes. 
		/// </summary>
		public void DrawArrow(Graphics g, Rectangle bounds, Direction dir)
		{
			// Uses m_Brush as it stands, so the caller sets the brush color first. If dir matches
			// no case, all three points stay at (0,0).
			Point[] pts = new Point[3];

			switch(dir)
			{
				case Direction.Bottom:
				{
					// Shrinking the width by one makes the right side match the left around the
					// apex. Example: width 9 becomes 8, so the apex is at Left+4, 4 px from each
					// corner.
					bounds.Width -= 1;
					pts[0] = new Point(bounds.Left, bounds.Top);
					pts[1] = new Point(bounds.Left + bounds.Width/2, bounds.Bottom);
					pts[2] = new Point(bounds.Right, bounds.Top);
					break;
				}
				case Direction.Top:
				{
					pts[0] = new Point(bounds.Left, bounds.Bottom);
					pts[1] = new Point(bounds.Right, bounds.Bottom);
					pts[2] = new Point(bounds.Left + bounds.Width/2 , bounds.Top - 1);
					break;
				}
				case Direction.Right:
				{
					pts[0] = new Point(bounds.Left, bounds.Top);
					pts[1] = new Point(bounds.Left, bounds.Bottom);
					pts[2] = new Point(bounds.Right, bounds.Top + bounds.Height/2);
					break;
				}
				case Direction.Left:
				{
					pts[0] = new Point(bounds.Left, bounds.Top + bounds.Height/2);
					pts[1] = new Point(bounds.Right, bounds.Bottom);
					pts[2] = new Point(bounds.Right, bounds.Top);
					break;
				}
			}

			g.FillPolygon(m_Brush, pts);
		}

		#endregion

		#endregion

		#region Static Section

		#region DrawArrow

		/// <summary>
		/// Draws a flat or filled arrow.
		/// </summary>
		/// <param name="g"></param>
		/// <param name="bounds"></param>
		/// <param name="dir"></param>
		/// <param name="c"></param>
		/// <param name="filled"></param>
		public static void DrawArrow(Graphics g, Rectangle bounds, Direction dir, Color c, bool filled)
		{
			Point[] pts = new Point[3];

			// Odd sizes push the apex one pixel further. Example: width 7 gives 7/2+1 = 4, so the
			// tip is at Left+4 rather than Left+3.
			int widthMod = bounds.Width%2;
			int heightMod = bounds.Height%2;

			switch(dir)
			{
				case Direction.Bottom:
				{
					pts[0] = new Point(bounds.Left, bounds.Top);
					pts[1] = new Point(bounds.Left + bounds.Width/2 + widthMod, bounds.Bottom);
					pts[2] = new Point(bounds.Right, bounds.Top);

					// FillPolygon covers one pixel less on the right and bottom than DrawPolygon
					// does, so filled arrows are grown by one pixel to match the outlined size.
					if (filled)
					{
						pts[1].Y += 1;
						pts[2].X += 1;
					}
					break;
				}
				case Direction.Top:
				{
					if (filled)
						bounds.Inflate(1, 1);	

					pts[0] = new Point(bounds.Left, bounds.Bottom);
					pts[1] = new Point(bounds.Right, bounds.Bottom);
					pts[2] = new Point(bounds.Left + bounds.Width/2 + widthMod , bounds.Top);
					break;
				}
				case Direction.Right:
				{
					if (filled)
					{
						bounds.Inflate(0, 1);
						bounds.Width += 1;
					}

					pts[0] = new Point(bounds.Left, bounds.Top);
					pts[1] = new Point(bounds.Left, bounds.Bottom);
					pts[2] = new Point(bounds.Right, bounds.Top + bounds.Height/2 + heightMod);
					break;
				}
				case Direction.Left:
				{
					if (filled)
					{
						bounds.Inflate(0, 1);
						bounds.Width += 1;
					}

					pts[0] = new Point(bounds.Left, bounds.Top + bounds.Height/2 + heightMod);
					pts[1] = new Point(bounds.Right, bounds.Bottom);
					pts[2] = new Point(bounds.Right, bounds.Top);
					break;
				}
			}

			if (filled)
			{
				SolidBrush brush = new SolidBrush(c);
				g.FillPolygon(brush, pts);
				brush.Dispose();
			}
			else
			{
				Pen pen = new Pen(c);
				g.DrawPolygon(pen, pts);
				pen.Dispose();
			}
		}

		#endregion

		#region DrawBorder

		/// <summary>
		/// Draws a 3d border around a rectangle using a given base color.
		/// </summary>
		public static void DrawBorder3D(Graphics g, Rectangle r, BorderStyle3D style, Color baseColor, Color border)
		{
			Color light = NColorHelper.Light(baseColor);
			Color lightLight = NColorHelper.LightLight(baseColor);
			Color dark = NColorHelper.Dark(baseColor);
			Color darkDark = NColorHelper.DarkDark(baseColor);

			// The pen starts as the light color, which the Inset case uses unchanged for its top
			// and left edges.
			Pen pen = new Pen(light);
			switch (style)
			{
				case BorderStyle3D.Flat :
				case BorderStyle3D.FixedSingle:
				{
					// An empty border color means "use the base color".
					pen.Color = (border == Color.Empty) ? baseColor : border;
					g.DrawRectangle(pen, r);
					break;
				}
				case BorderStyle3D.Inset :
				{
					g.DrawLine(pen, r.Left, r.Bottom, r.Left, r.Top);
					g.DrawLine(pen, r.Left, r.Top, r.Right, r.Top);
					pen.Color = dark;
					g.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom);
					g.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom);
					break;
				}
				case BorderStyle3D.InsetHighlight:
				{
					pen.Color = lightLight;
					g.DrawLine(pen, r.Left, r.Bottom, r.Left, r.Top);
					g.DrawLine(pen, r.Left, r.Top, r.Right, r.Top);
					pen.Color = darkDark;
					g.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom);
					g.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom);
					break;
				}
				case BorderStyle3D.Outset:
				{
					// Compound styles are built from nested single-pixel rings: the outer ring
					// goes on r, and the inner ring goes one pixel in.
					DrawBorder3D(g, r, BorderStyle3D.InsetHighlight, baseColor, border);
					r.Inflate(-1, -1);
					DrawBorder3D(g, r, BorderStyle3D.Inset, baseColor, border);
					break;
				}
				case BorderStyle3D.OutsetOuterRedundant:
				{
					pen.Color = darkDark;
					g.DrawLine(pen, r.Left, r.Bottom, r.Left, r.Top);
					g.DrawLine(pen, r.Left, r.Top, r.Right, r.Top);
					pen.Color = light;
					g.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom);
					g.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom);
					break;
				}
				case BorderStyle3D.SlightOutset:
				{
					pen.Color = dark;
					g.DrawLine(pen, r.Left, r.Bottom, r.Left, r.Top);
					g.DrawLine(pen, r.Left, r.Top, r.Right, r.Top);
					pen.Color = lightLight;
					g.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom);
					g.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom);
					break;
				}
				case BorderStyle3D.OutsetOuterHighlight:
				{
					DrawBorder3D(g, r, BorderStyle3D.SlightOutset, baseColor, border);
					r.Inflate(-1, -1);
					DrawBorder3D(g, r, BorderStyle3D.OutsetOuterRedundant, baseColor, border);
					break;
				}
				case BorderStyle3D.InsetInnerRedundant:
				{
					DrawBorder3D(g, r, BorderStyle3D.SlightOutset, baseColor, border);
					r.Inflate(-1, -1);
					DrawBorder3D(g, r, BorderStyle3D.Inset, baseColor, border);
					break;
				}
				case BorderStyle3D.InsetOuterRedundant:
				{
					DrawBorder3D(g, r, BorderStyle3D.InsetHighlight, baseColor, border);
					r.Inflate(-1, -1);
					DrawBorder3D(g, r, BorderStyle3D.OutsetOuterRedundant, baseColor, border);
					break;
				}
				case BorderStyle3D.OutsetDeep:
				{
					DrawBorder3D(g, r, BorderStyle3D.Outset, baseColor, border);
					// Outset already uses two rings (0 and 1), so the next pair starts 2 px in. A
					// 20x20 rect gives rings at offsets 0, 1, 2 and 3.
					r.Inflate(-2, -2);
					DrawBorder3D(g, r, BorderStyle3D.OutsetOuterHighlight, baseColor, border);
					break;
				}
			}

			pen.Dispose();
		}

		#endregion

		#region DrawElipseBorder

		/// <summary>
		/// Draws an elipse border around a rectangle using a given base color.
		/// </summary>
		public static void DrawEllipseBorder3D(Graphics g, Rectangle r, BorderStyle3D style, Color baseColor, Color border)
		{
			// These use ControlPaint shades, not NColorHelper, so ellipse shades can differ from
			// those in DrawBorder3D.
			Color lightLight = ControlPaint.LightLight(baseColor);	
			Color darkDark = ControlPaint.DarkDark(baseColor);

			SmoothingMode oldMode = g.SmoothingMode;
			// Anti-aliasing is only for these arcs; the caller's mode is put back below.
			g.SmoothingMode = SmoothingMode.AntiAlias;

			// create the pen
			Pen pen = null;

			switch (style)
			{
				case BorderStyle3D.Flat:
				{
					pen = new Pen((border == Color.Empty) ? baseColor : border);
					g.DrawEllipse(pen, r);
					break;
				}
				case BorderStyle3D.SlightOutset:
				{
					pen = new Pen(darkDark);
					// Two 180-degree arcs split along the diagonal: the dark one spans 135 to 315
					// degrees (top-left), and the light one spans -45 to 135 degrees
					// (bottom-right).
					g.DrawArc(pen, r, 135, 180);
					pen.Color = lightLight;
					g.DrawArc(pen, r, -45, 180);
					break;
				}
			}

			g.SmoothingMode = oldMode;
			// Styles other than Flat and SlightOutset create no pen and draw nothing.
			if (pen != null)
				pen.Dispose();
		}

		#endregion

		#region DrawCheckGlyph

		/// <summary>
		/// Renders a check glyph in a rectangle
		/// </summary>
		/// <param name="g"></param>
		/// <param name="r"></param>
		/// <param name="c"></param>
		public static void DrawCheckGlyph(Graphics g, Rectangle r, Color c)
		{
			Pen pen = new Pen(c);
			// Float coordinates keep each one-pixel segment at a whole-pixel step.
			RectangleF f = r;

			float x = f.Left;
			float y = f.Top + (f.Height/2);
			// The first stroke goes down and right, one pixel per step, from the vertical middle
			// to two pixels above the bottom. Example: top 0, height 10 gives y from 5 to 8.
			for(; y < f.Bottom - 1; y++)
			{
				g.DrawLine(pen, x, y, x, y+1);
				x+=1;
			}
			// Step back one row so the rising stroke starts at the lowest point of the first
			// stroke.
			y-=1;

			// The rising stroke stops one pixel below the top or at the right edge, whichever
			// comes first.
			for(; y > (f.Top + 1) && x <= f.Right; y--, x++)
			{
				g.DrawLine(pen, x, y, x, y-1);
			}
			
			pen.Dispose();
		}

		#endregion

		#region DrawInteractiveBorder

		/// <summary>
		/// Draws a border around a control that has different inactive
		/// and hot border styles.
		/// </summary>
		public static void DrawInteractiveBorder(Graphics g, BorderStyle3D style, 
			Rectangle r, Color back, Color baseColor, Color border, bool hot)
		{
			// Hot draws the full style; the inactive path below first paints over the inner rings
			// that only the hot style draws.
			if (hot)
			{
				DrawBorder3D(g, r, style, baseColor, border);
				return;
			}

			// The inactive style covers only the outer ring or rings, so the inner rings are
			// painted with the back color to erase hot leftovers.
			BorderStyle3D inactiveStyle = NUIRenderer.GetInactiveBorderStyle(style);

			Pen oldPen = null;
			switch (style)
			{
				case BorderStyle3D.Outset:
				case BorderStyle3D.OutsetOuterHighlight:
				case BorderStyle3D.InsetInnerRedundant:
				case BorderStyle3D.InsetOuterRedundant:
				{
					oldPen = new Pen(back);
					r.Inflate(-1, -1);
					g.DrawRectangle(oldPen, r);
					r.Inflate(1, 1);
					break;
				}
				case BorderStyle3D.OutsetDeep:
				{
					oldPen = new Pen(back);
					// OutsetDeep has four rings. Rings 3 and 2 are painted with back, and the net
					// inflate of -3, +1, +2 brings r back to its original size for the inactive
					// style.
					r.Inflate(-3, -3);
					g.DrawRectangle(oldPen, r);
					r.Inflate(1, 1);
					g.DrawRectangle(oldPen, r);
					r.Inflate(2, 2);
					break;
				}
			}
			switch (inactiveStyle)
			{
				case BorderStyle3D.Flat:
				{
					// A flat inactive border is painted in the back color, so the outer ring
					// blends into the background.
					oldPen = new Pen(back);
					g.DrawRectangle(oldPen, r);
					break;
				}
				default:
				{
					// An inactive style of None matches no case in DrawBorder3D, so nothing is
					// drawn.
					DrawBorder3D(g, r, inactiveStyle, baseColor, border);
					break;
				}	
			}
			
			if (oldPen != null)
				oldPen.Dispose();
		}


		#endregion

		#region FillHover

		/// <summary>
		/// Fills a rectangle with the hover gradient of the given palette.
		/// </summary>
		public static void FillHover(Graphics g, NPalette palette, Rectangle bounds, float angle)
		{
			if (bounds.Width == 0 || bounds.Height == 0)
				return;

			// Unlike the instance FillHover, no blend style is applied, so the gradient is linear.
			LinearGradientBrush brush = new LinearGradientBrush(bounds, 
				palette.m_ColorTable.m_HotGradientBegin.Color, palette.m_ColorTable.m_HotGradientEnd.Color, angle);
			g.FillRectangle(brush, bounds);
			brush.Dispose();		
		}

		#endregion
		
		#region DrawSizeGrip
		/// <summary>
		/// Draws a size grip in the given style.
		/// </summary>
		public static void DrawSizeGrip(Graphics g, Rectangle bounds, Color back, GripperStyle style)
		{
			// Default maps to filled outer dots with a clear center; the same mapping is used in
			// DrawGripper below.
			if (style == GripperStyle.Default)
				style = GripperStyle.FilledOuterDotsClearCenter;

			switch (style)
			{
				case GripperStyle.FlatLinesWithHighlight:
				{
					DrawFlatLineSizeGrip(g, bounds, back);
					break;
				}
				case GripperStyle.FilledLinesWithFlatHighlight:
				{
					DrawFilledLineSizeGrip(g, bounds, back, true);
					break;
				}
				case GripperStyle.FilledLinesWithFilledHighlight:
				{
					DrawFilledLineSizeGrip(g, bounds, back, false);
					break;
				}

					// dots
				case GripperStyle.FilledClearOuterDotsClearCenter:
				{
					DrawFlatDotSizeGrip(g, bounds, back);
					break;
				}
				case GripperStyle.FilledClearOuterDotsFilledCenter:
				{
					DrawFilledDotSizeGrip(g, bounds, back, true);
					break;
				}
				case GripperStyle.FilledOuterDotsClearCenter:
				{
					DrawFilledDotSizeGrip(g, bounds, back, false);
					break;
				}
			}
		}
		#endregion

		#region DrawGripper
		/// <summary>
		/// Draws a gripper in the given style and orientation.
		/// </summary>
		public static void DrawGripper(Graphics g, Rectangle bounds, Color back,
			GripperStyle style, Orientation orientation)
		{
			if (style == GripperStyle.Default)
				style = GripperStyle.FilledOuterDotsClearCenter;

			switch (style)
			{
				case GripperStyle.FlatLinesWithHighlight:
				{
					DrawFlatLineGripper(g, bounds, back, orientation);
					break;
				}
				case GripperStyle.FilledLinesWithFlatHighlight:
				{
					DrawFilledLineGripper(g, bounds, back, orientation, true);
					break;
				}
				case GripperStyle.FilledLinesWithFilledHighlight:
				{
					DrawFilledLineGripper(g, bounds, back, orientation, false);
					break;
				}

					// dots
				case GripperStyle.FilledClearOuterDotsClearCenter:
				{
					DrawFlatDotGripper(g, bounds, back);
					break;
				}
				case GripperStyle.FilledClearOuterDotsFilledCenter:
				{
					DrawFilledDotGripper(g, bounds, back, true);
					break;
				}
				case GripperStyle.FilledOuterDotsClearCenter:
				{
					DrawFilledDotGripper(g, bounds, back, false);
					break;
				}
			}
		}
		#endregion

		#region DrawImage

		/// <summary>
		/// Applies all image transformations needed to render 
		/// an image disabled, fade, etc.
		/// </summary>
		public static void DrawImage(Graphics g, Image img, Rectangle r, bool disabled, bool fade)
		{
			Bitmap bitmap;

			if (disabled)
			{
				// Works on a copy so the caller's image is never changed.
				bitmap = new Bitmap(img);
				// Intensity 4 gives a darker gray than 3, and the alpha then halves what remains.
				// Example: alpha 255 becomes 127.
				NUIRenderer.ToGrayScale(bitmap, 4);
				NUIRenderer.ApplyAlpha(bitmap, 0.5f);

				g.DrawImage(bitmap, r);
				bitmap.Dispose();
			}
			else
			{
				if (fade)
				{
					bitmap = new Bitmap(img);
					NUIRenderer.ApplyAlpha(bitmap, 0.65f);

					// The source rectangle is given in pixels so the full image maps onto r
					// whatever its DPI.
					g.DrawImage(bitmap, r, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel);
					bitmap.Dispose();
				}
				else
					g.DrawImage(img, r);				
			}		
		}

		/// <summary>
		/// Draws an image as described by the given draw info.
		/// </summary>
		public static void DrawImage(Graphics g, NDrawImageInfo info)
		{
			// A missing image or an empty destination draws nothing.
			if (info.m_Image == null || info.m_DestRect == Rectangle.Empty)
				return;

			Size imgSize = info.m_Image.Size;
			Rectangle srcRect = new Rectangle(0, 0, imgSize.Width, imgSize.Height);

			// see if it has a specific source rectangle
			if (info.m_SrcRect != Rectangle.Empty)
				srcRect = info.m_SrcRect;

			Rectangle destRect = info.m_DestRect;

			// first get the bitmap
			Bitmap bitmap = new Bitmap(info.m_Image);

			// set its disabled, pushed, etc state
			if (info.m_Disabled)
			{
				// Disabled takes priority: alpha and gray flags from the info are ignored in this
				// state.
				NUIRenderer.ToGrayScale(bitmap, 4);
				NUIRenderer.ApplyAlpha(bitmap, 0.5f);
			}
			else
			{	
				// Only values below 1 are applied, so 1 or more leaves the alpha unchanged.
				if (info.m_Alpha < 1F)
					NUIRenderer.ApplyAlpha(bitmap, info.m_Alpha);

				if (info.m_Reserved)
					NUIRenderer.ToGrayScale(bitmap, 3);
			}		
          
			Bitmap shadow = null;
			TextureBrush textureBrush = null;
			
			switch(info.m_DrawMode)
			{
				case ImageDrawMode.Normal:
				case ImageDrawMode.Stretch:
				case ImageDrawMode.Center:
				{
					if (info.m_DrawMode == ImageDrawMode.Normal)
					{
						// Normal keeps the destination location but uses the image's own size, so
						// the image is not scaled.
						destRect.Size = imgSize;
					}
					else if (info.m_DrawMode == ImageDrawMode.Center)
					{
						destRect = NLayoutHelper.CenterRect(destRect, imgSize);
					}
	            
					// draw the bitmap
					if (!info.m_Shadow)
					{
						g.DrawImage(bitmap, destRect, srcRect, GraphicsUnit.Pixel);
					}
					else
					{
						// The shadow is built from the original image, not the processed bitmap,
						// so it ignores the alpha and gray settings applied above.
						shadow = new Bitmap(info.m_Image);
						NUIRenderer.ToGrayScale(shadow, 4);
						NUIRenderer.ApplyAlpha(shadow, 0.5F);

						// The shadow sits at +1,+1 and the image at -1,-1 from the requested spot,
						// 2 px apart diagonally.
						destRect.Offset(1, 1);
						g.DrawImage(shadow, destRect, srcRect, GraphicsUnit.Pixel);
						destRect.Offset(-2, -2);
						g.DrawImage(bitmap, destRect, srcRect, GraphicsUnit.Pixel);
						g.DrawImage(bitmap, destRect, srcRect, GraphicsUnit.Pixel);
					}
					break;
				}
				case ImageDrawMode.Tile:
				{
					System.Drawing.Drawing2D.Matrix matrix = new System.Drawing.Drawing2D.Matrix();

					// draw the bitmap and lookup the transform
					if (!info.m_Shadow)
					{
						textureBrush = new TextureBrush(bitmap, WrapMode.Tile);
						// Translating the brush to the destination corner makes the tiles start at
						// destRect rather than at the surface origin.
						matrix.Translate(destRect.X, destRect.Y);
						textureBrush.Transform = matrix;
						g.FillRectangle(textureBrush, destRect);
						matrix.Dispose();
					}
					else
					{
						shadow = new Bitmap(info.m_Image);
						NUIRenderer.ToGrayScale(shadow, 4);
						NUIRenderer.ApplyAlpha(shadow, 0.5F);

						destRect.Offset(1, 1);
						textureBrush = new TextureBrush(shadow, WrapMode.Tile);
						matrix.Translate(destRect.X, destRect.Y);
						textureBrush.Transform = matrix;
						g.FillRectangle(textureBrush, destRect);
						textureBrush.Dispose();

						destRect.Offset(-2, -2);
						textureBrush = new TextureBrush(bitmap, WrapMode.Tile);
						matrix.Translate(destRect.X, destRect.Y);
						textureBrush.Transform = matrix;
						g.FillRectangle(textureBrush, destRect);
						matrix.Dispose();
					}
					break;
				}
			}

			// dispose of the objects
			bitmap.Dispose();

			if (shadow != null)
				shadow.Dispose();

			if (textureBrush!= null)
				textureBrush.Dispose();
		}
		#endregion

		#region DrawTransparentBackground

		/// <summary>
		/// Uses GDI+ and Windows API calls to draw the background of a parent control 
		/// the the client area of a child transparent control. 
		/// </summary>
		/// <param name="g">The graphics object in wich to draw the transparent background</param>
		/// <param name="parent">The parent control</param>
		/// <param name="child">The child control for which the parent background should be drawn.</param>
		/// <param name="clip">A clipping rectangle for specifing only a part of the background.</param>
		public static void DrawTransparentBackground(Graphics g, Control parent, Control child, Rectangle clip)
		{
			// Both controls need window handles; the parent handle is used for the device context
			// and the print message.
			if (parent == null || child == null)
				throw new ArgumentException("Parent and child should be valid controls.");

			// get the client areas
			Rectangle parentClient = parent.ClientRectangle;
			Rectangle childClient = child.ClientRectangle;

			// create a GDI bitmap the same size as the parent
			// get the device context of the parent
			IntPtr srcDC = NUser32.GetDC(parent.Handle);

			// create a compatible GDI device context
			IntPtr memDC = NGdi32.CreateCompatibleDC(srcDC);

			// create a compatible GDI bitmap
			IntPtr memBitmap = NGdi32.CreateCompatibleBitmap(srcDC, parentClient.Width, parentClient.Height);

			// select the GDI bitmap in the device context
			IntPtr oldMemBitmap = NGdi32.SelectObject(memDC, memBitmap);

			// ask the source window to print itself into our compatible bitmap
			NUser32.SendMessage(parent.Handle, 0x0317, (int)memDC, 4);

			// create a new GDI+ bitmap from the GDI bitmap
			Bitmap bitmap = Bitmap.FromHbitmap(memBitmap);

			// draw the bitmap
			if (clip == Rectangle.Empty)
			{
				// child.Bounds is in parent client coordinates, which makes its Left and Top the
				// source offset of the child inside the captured bitmap.
				g.DrawImage(bitmap, 
					new Rectangle(0, 0, childClient.Width, childClient.Height), 
					child.Bounds.Left, child.Bounds.Top, child.ClientRectangle.Width, child.ClientRectangle.Height,
					GraphicsUnit.Pixel);
			}
			else
			{
				// clip is in child client coordinates; going through screen coordinates converts
				// it to the parent's, which is where the bitmap's pixels are.
				Rectangle portion = child.RectangleToScreen(clip);
				portion = parent.RectangleToClient(portion);

				g.DrawImage(bitmap, 
					new Rectangle(clip.Left, clip.Top, clip.Width, clip.Height), 
					portion.Left, portion.Top, portion.Width, portion.Height,
					GraphicsUnit.Pixel);
			}

			// dispose the bitmap
			bitmap.Dispose();

			// restore the old memory bitmap and release resources
			NGdi32.SelectObject(memDC, oldMemBitmap);
			NGdi32.DeleteObject(memBitmap);
			NGdi32.DeleteDC(memDC);
			// The DC is released against the same window it was obtained from.
			NUser32.ReleaseDC(parent.Handle, srcDC);
		}
		#endregion

		#region MeasureText

		/// <summary>
		/// Measures a text with the given font and string format.
		/// </summary>
		public static Size MeasureText(Graphics g, string text, Font f, StringFormat format)
		{
			// Null or empty text measures as 0x0.
			Size ret = Size.Empty;
			if (text == null || text.Length == 0)
				return ret;

			// remove any & characters			
			text = text.Replace("&", "");

			// get the layout rectangle
			RectangleF layout = new RectangleF(0, 0, 10000, 10000);

			// measure the result
			CharacterRange[] ranges ={new CharacterRange(0, text.Length)};
			Region[] regions = new Region[1];

			// This sets measurable ranges on the caller's format object, so the range stays on
			// that format after the call.
			format.SetMeasurableCharacterRanges(ranges);
			regions = g.MeasureCharacterRanges(text, f, layout, format);

			// get the bounds
			RectangleF measureBounds = regions[0].GetBounds(g);	
		
			int nExtra = 0;
			SizeF size = new SizeF(measureBounds.Width + nExtra, measureBounds.Height + nExtra);

			// ceil size
			return Size.Ceiling(size);
		}

		/// <summary>
		/// Measures a text with the given font.
		/// </summary>
		public static Size MeasureText(string text, Font f)
		{
			if (text == null || text.Length == 0)
				return Size.Empty;
			
			// A small scratch bitmap just supplies a Graphics for measuring; the result does not
			// depend on its size.
			Bitmap bmp = new Bitmap(16, 16);
			Size sz = Size.Empty;
			using(Graphics g = Graphics.FromImage(bmp))
			{
				SizeF size = g.MeasureString(text, f);
				sz = new Size((int)Math.Ceiling(size.Width), (int)Math.Ceiling(size.Height));		
			}

			return sz;
		}

		#endregion

		#region TextRightEdge

		/// <summary>
		/// Returns the empty space to the right of a text drawn in an area of the given size.
		/// </summary>
		public static int GetRightEdge(string text, Font f, int flags, Size sz)
		{
			int width = sz.Width, height = sz.Height;
			// The size must be positive; Bitmap rejects a zero width or height.
			Bitmap bmp = new Bitmap(width, height);

			Rectangle r = new Rectangle(0, 0, width, height);
			Graphics g = Graphics.FromImage(bmp);

			NTextRenderer.DrawText(g, f, r, text, Color.Red, flags);

			Color pixel;			
			int x = 0, y;
			bool bFound = false;
			
			// Columns are scanned from the right, and the first column with any pixel that is not
			// transparent is the text's right edge.
			for(int i = width - 1; i >= 0; i--)
			{
				for (y = 0; y < height; y++)
				{
					pixel = bmp.GetPixel(i, y);
					if (pixel.A != 0)
					{
						x = i;
						bFound = true;
						break;
					}
				}

				if(bFound)
					break;
			}		

			g.Dispose();
			bmp.Dispose();

			// Example: width 100 with the last inked column at 79 returns 20. If nothing is drawn,
			// x stays 0 and the result is width-1.
			return (width - 1) - x;
		}

		#endregion

		#region Image matrixes

		/// <summary>
		/// Returns a gray scale color matrix.
		/// </summary>
		public static ColorMatrix GetGrayScaleMatrix(float alpha)
		{
			ColorMatrix matrix = new ColorMatrix();

			// Rows hold the standard luminance weights 0.299, 0.587 and 0.114, which sum to 1, so
			// white stays white. Every output channel gets the same value.
			matrix.Matrix00 = 0.299F;
			matrix.Matrix01 = 0.299F;
			matrix.Matrix02 = 0.299F;
			matrix.Matrix03 = 0.0F;
			matrix.Matrix04 = 0.0F;
			
			matrix.Matrix10 = 0.587F;
			matrix.Matrix11 = 0.587F;
			matrix.Matrix12 = 0.587F;
			matrix.Matrix13 = 0.0F;
			matrix.Matrix14 = 0.0F;
			
			matrix.Matrix20 = 0.114F;
			matrix.Matrix21 = 0.114F;
			matrix.Matrix22 = 0.114F;
			matrix.Matrix23 = 0.0F;
			matrix.Matrix24 = 0.0F;
			
			matrix.Matrix30 = 0.0F;
			matrix.Matrix31 = 0.0F;
			matrix.Matrix32 = 0.0F;
			// alpha scales opacity. Example: 0.5 turns a fully opaque pixel into half-transparent.
			matrix.Matrix33 = alpha;
			matrix.Matrix34 = 0.0F;

			matrix.Matrix40 = 0.0F;
			matrix.Matrix41 = 0.0F;
			matrix.Matrix42 = 0.0F;
			matrix.Matrix43 = 0.0F;
			matrix.Matrix44 = 1.0F;

			return matrix;
		}

		/// <summary>
		/// returns a color matrix suitable for fading a bitmap
		/// </summary>
		public static ColorMatrix GetFadeMatrix(float alpha)
		{
			// Identity for color, so only opacity changes.
			ColorMatrix matrix = new ColorMatrix();

			matrix.Matrix00 = 1.0F;
			matrix.Matrix11 = 1.0F;
			matrix.Matrix22 = 1.0F;
			matrix.Matrix33 = alpha;
			matrix.Matrix44 = 1.0F;

			return matrix;
		}

		/// <summary>
		/// Clears the NUIRenderer.ImageAttributes.
		/// </summary>
		protected static void ClearImageAttributes()
		{
			// The shared attributes are static; callers that set a matrix or remap table clear it
			// so later draws are not affected.
			ImageAttributes.ClearBrushRemapTable();
			ImageAttributes.ClearColorMatrix();
		}
		#endregion
		
		#region BitmapTools

		#region ApplyAlpha

		/// <summary>
		/// Applies the given alpha value directly to a 32bit per pixel bitmap.
		/// </summary>
		public unsafe static void ApplyAlpha(Bitmap bitmap, float fAlpha)
		{
			// The bitmap is locked as 32bpp ARGB whatever its stored format, so the loops can
			// assume 4 bytes per pixel.
			BitmapData bitmapData = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), 
				ImageLockMode.ReadWrite,
				PixelFormat.Format32bppArgb);

			int nWidth  = bitmap.Width;
			int nHeight = bitmap.Height;
			
			// fAlpha must be in 0..1; larger values do not fit in a byte.
			byte nAlpha = (byte)(fAlpha * 255);

			IntPtr pPoint = bitmapData.Scan0;

			byte* pPixel = (byte*)pPoint.ToPointer();
			// Memory order is B, G, R, A, so offset 3 is the alpha byte.
			pPixel += 3;

			// Rows are walked without the stride; for 32bpp rows the stride is width*4, so the
			// pixels are contiguous.
			for (int y = 0; y < nHeight; ++y)
			{
				for (int x = 0; x < nWidth; ++x)
				{
					// mul the alpha
					*pPixel = (byte)(*pPixel * nAlpha / 255);

					// new pixel
					pPixel += 4;
				}
			}		

			bitmap.UnlockBits(bitmapData);
		}
		#endregion
		
		#region ToGrayScale
		
		/// <summary>
		/// Converts the bitmap to gray scale based on a given intensity value.
		/// </summary>
		/// <param name="bitmap">The source bitmap</param>
		/// <param name="intensity">The intensity in which to divide the sum of the three colour components. The equation is (R + G + B) / intensity. 
		/// Normaly should be set to 3 or 4</param>
		public static unsafe void ToGrayScale(Bitmap bitmap, byte intensity)
		{
			// lock the bitmap into memory
			BitmapData bitmapData = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), 
				ImageLockMode.ReadWrite,
				PixelFormat.Format32bppArgb);

			// Rows are stepped by the stride, and each row starts fresh from its own scan line.
			byte* scan0 = (byte*)bitmapData.Scan0.ToPointer();
			byte* row;

			int stride = bitmapData.Stride;
			int width = bitmap.Width;
			int height = bitmap.Height;
			byte gray;

			// loop through all the pixels
			for(int y = 0; y < height; y++)
			{
				row = scan0;
				for(int x = 0; x < width; x++)
				{
					// get the average
					gray = (byte)((row[0]+row[1]+row[2]) / intensity);

					// set the pixel
					*row = gray;
					row[1] = gray;
					row[2] = gray;
					
					// next pixel
					row += 4;
				}

				// next row
				scan0 += stride;
			}

			// dispose
			bitmap.UnlockBits(bitmapData);
		}

		#endregion

		#region SetBrightness

		/// <summary>
		/// Adds brightness to B, G and R and leaves alpha alone. Values outside -255..255 change
		/// nothing.
		/// </summary>
		public static unsafe void SetBrightness(Bitmap bitmap,  int brightness)
		{
			// Make sure the brightness is within the range
			if(brightness < -255 || brightness > 255)
				return;
	    
			int width = bitmap.Width;
			int height = bitmap.Height;
	    
			BitmapData bitmapData = bitmap.LockBits(new Rectangle(0, 0, width, height), 
				ImageLockMode.ReadWrite,
				PixelFormat.Format32bppArgb);
				
			int stride = bitmapData.Stride;
			
			IntPtr bitmapScan0 = bitmapData.Scan0;
			
			int pixel = 0;
			
			byte* p = (byte *)bitmapScan0.ToPointer();
			// The inner loop counts bytes, 4 per pixel, so one pass covers one row.
			width *= 4;

			for(int y = 0; y < height; y++)
			{
				for(int x = 0; x < width; x += 4)
				{
					pixel = *p + brightness;
					if(pixel < 0) pixel = 0;
					// Clamped to 0..255. Example: 250 + 10 is stored as 255.
					if(pixel > 255) pixel = 255;
					*p = (byte)pixel;

					p++;

					pixel = *p + brightness;
					if(pixel < 0) pixel = 0;
					if(pixel > 255) pixel = 255;
					*p = (byte)pixel;

					p++;

					pixel = *p + brightness;
					if(pixel < 0) pixel = 0;
					if(pixel > 255) pixel = 255;
					*p = (byte)pixel;

					p++;
					// The second increment skips the alpha byte.
					p++;
				}
			}

			bitmap.UnlockBits(bitmapData);
		}
		#endregion

		#region DisableImage
		/// <summary>
		/// Makes a one-color silhouette: fully opaque pixels become the given color, and every
		/// other pixel becomes transparent, including those that were partly opaque.
		/// </summary>
		public static void DisableImage(Bitmap bmp, Color disabled)
		{
			int width = bmp.Width;
			int height = bmp.Height;

			Color pixel;
			Color clear = Color.Transparent;

			for (int x = 0; x < width; x++)
			{
				for (int y = 0; y < height; y++)
				{
					pixel = bmp.GetPixel(x, y);

					if (pixel.A < 255)
					{
						bmp.SetPixel(x, y, clear);
					}
					else
					{
						bmp.SetPixel(x, y, disabled);
					}
				}
			}
		}
		#endregion
		#endregion

		#region ReversibleFrame
		/// <summary>
		/// A 4 px frame; the same as DrawReversibleFrame(r, 4).
		/// </summary>
		public static void DrawReversibleFrame(Rectangle r)
		{
			Region	frame = new Region(r);
			// Only the band between r and the shrunken rectangle is drawn. Inflating by a negative
			// value shrinks r by that amount on each side.
			r.Inflate(-4, -4);
			frame.Exclude(r);
			DrawReversibleFrame(frame);
			frame.Dispose();			
		}

		/// <summary>
		/// Draws or remove a halftone frame around the given rectangle.
		/// </summary>
		/// <param name="r">The rectangle around which to draw the frame.</param>
		/// <param name="frameWidth">Frame width in pixels.</param>
		public static void DrawReversibleFrame(Rectangle r, int frameWidth)
		{
			Region	frame = new Region(r);
			r.Inflate(-frameWidth, -frameWidth);
			frame.Exclude(r);
			DrawReversibleFrame(frame);
			frame.Dispose();
		}

		/// <summary>
		/// Draws or removes a reversible frame.
		/// </summary>
		public static void DrawReversibleFrame(Region frame)
		{
			// A DC for the whole screen, so the frame is drawn over every window and r is in
			// screen coordinates.
			IntPtr hdc = NUser32.GetDC(IntPtr.Zero);
			Graphics g = Graphics.FromHdc(hdc);
			IntPtr frameRegionHandle = frame.GetHrgn(g);

			// The clip limits the pattern fill to the frame band, although PatBlt covers the whole
			// clip box.
			NGdi32.SelectClipRgn(hdc, frameRegionHandle);

			NWin32.RECT clipBox = new NWin32.RECT();
			NGdi32.GetClipBox(hdc, ref clipBox);

			// The brush is selected only for this one operation and the old brush is put back
			// before the DC is released.
			IntPtr hOldBrush = NGdi32.SelectObject(hdc, HalfToneBrush);
			NGdi32.PatBlt(hdc, clipBox.left, clipBox.top, 
				clipBox.right - clipBox.left,	
				clipBox.bottom - clipBox.top, 0x005A0049);
			NGdi32.SelectObject(hdc, hOldBrush);

			// The clip must be cleared before release, because the screen DC is shared.
			NGdi32.SelectClipRgn(hdc, IntPtr.Zero);
			
			NGdi32.DeleteObject(frameRegionHandle);

			NUser32.ReleaseDC(IntPtr.Zero, hdc);
			g.Dispose();
		}

		#endregion

		#region CheckBox - RadioButton rendering

		/// <summary>
		/// Draws a CheckBox control
		/// </summary>
		public static void DrawCheckBox(Graphics g, 
			NPalette palette, Rectangle check, ButtonState state, bool hot)
		{
			// draw with themes
			if (palette.m_Scheme == ColorScheme.WindowsDefault)	
			{
				NUIRenderer.DrawThemedCheckBox(g, palette, check, state, hot);
				return;
			}

			// ButtonState is a set of flags, so more than one state can be set at once.
			bool bChecked = (state & ButtonState.Checked) == ButtonState.Checked;
			bool bEnabled = !((state & ButtonState.Inactive) == ButtonState.Inactive);

			bool bPushed = (state & ButtonState.Pushed) == ButtonState.Pushed;
			Color borderColor = Color.Empty, fillColor = Color.Empty;

			// Pushed wins over hot, and hot wins over normal.
			if (bPushed)
			{
				borderColor = palette.m_ColorTable.m_HighlightText.Color;
				fillColor = palette.m_ColorTable.m_PressedGradientBegin.Color;
			}
			else if (hot)
			{
				borderColor = palette.m_ColorTable.m_HighlightText.Color;
				fillColor = palette.m_ColorTable.m_HotGradientEnd.Color;
			}
			else
			{
				borderColor = palette.m_ColorTable.m_ControlText.Color;
				fillColor = palette.m_ColorTable.m_Window.Color;
			}

			// draw a simple border and fill the region
			SolidBrush brush = new SolidBrush((bEnabled ? 
												fillColor : 
												palette.m_ColorTable.m_Control.Color));

			g.FillRectangle(brush, check);
			brush.Dispose();

			// Disabled boxes ignore the state colors and use a half-gray border.
			borderColor = bEnabled ? borderColor : 
				NColorHelper.ToGrayScale(palette.m_ColorTable.m_ControlText.Color, 0.5f);

			NUIRenderer.DrawBorder3D(g, check, BorderStyle3D.Flat, palette.m_ColorTable.m_Control.Color, borderColor);

			if (!bChecked)
				return;

			// The glyph sits 3 px inside the box on each side. Example: a 13 px box gets a 7 px
			// check.
			check.Inflate(-3, -3);
			NUIRenderer.DrawCheckGlyph(g, check, borderColor);
		}

		/// <summary>
		/// Draws a border filled radio button
		/// </summary>
		public static void DrawRadioButton(Graphics g, 
			NPalette palette, Rectangle check, ButtonState state, bool hot)
		{
			// draw with themes
			if (palette.m_Scheme == ColorScheme.WindowsDefault)	
			{
				NUIRenderer.DrawThemedRadioButton(g, palette, check, state, hot);
				return;
			}

			bool bChecked = (state & ButtonState.Checked) == ButtonState.Checked;
			bool bEnabled = !((state & ButtonState.Inactive) == ButtonState.Inactive);
			bool bPushed = (state & ButtonState.Pushed) == ButtonState.Pushed;
			Color borderColor = Color.Empty, fillColor = Color.Empty;

			if (bPushed)
			{
				borderColor = palette.m_ColorTable.m_HighlightText.Color;
				fillColor = palette.m_ColorTable.m_PressedGradientBegin.Color;
			}
			else if (hot)
			{
				borderColor = palette.m_ColorTable.m_HighlightText.Color;
				fillColor = palette.m_ColorTable.m_HotGradientEnd.Color;
			}
			else
			{
				borderColor = palette.m_ColorTable.m_ControlText.Color;
				fillColor = palette.m_ColorTable.m_Window.Color;
			}

			// draw a simple border and fill the region
			SolidBrush brush = new SolidBrush((bEnabled ?
				fillColor : palette.m_ColorTable.m_Control.Color));

			g.FillEllipse(brush, check);

			borderColor = bEnabled ? borderColor 
				: NColorHelper.ToGrayScale(palette.m_ColorTable.m_ControlText.Color, 0.5f);

			NUIRenderer.DrawEllipseBorder3D(g, check, BorderStyle3D.Flat, palette.m_ColorTable.m_Control.Color, borderColor);

			// The brush is disposed on both exit paths.
			if (!bChecked)
			{
				brush.Dispose();
				return;
			}

			// The dot is 3 px inside the ring on each side and is drawn in the border color.
			check.Inflate(-3, -3);
			brush.Color = borderColor;

			#region Accurate Circle 
			// save SmoothingMode
			SmoothingMode oldSmoothingMode = g.SmoothingMode;

			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.FillEllipse(brush, check);

			// restore SmoothingMode
			brush.Dispose();
			g.SmoothingMode = oldSmoothingMode;
			#endregion		
		}
		#endregion	

		#region Private Section

		/// <summary>
		/// Maps each hot style to the outer part that stays visible when not hot. Two-ring styles
		/// keep their outer ring, and single-ring styles go flat.
		/// </summary>
		internal static BorderStyle3D GetInactiveBorderStyle(BorderStyle3D style)
		{
			switch (style)
			{
				case BorderStyle3D.Flat:
				case BorderStyle3D.Inset:
				case BorderStyle3D.InsetHighlight:
				case BorderStyle3D.OutsetOuterRedundant:
				case BorderStyle3D.SlightOutset:
				case BorderStyle3D.InsetInnerRedundant:
				case BorderStyle3D.InsetOuterRedundant:
					return BorderStyle3D.Flat;
				case BorderStyle3D.OutsetOuterHighlight:
					return BorderStyle3D.SlightOutset;
				case BorderStyle3D.Outset:
					return BorderStyle3D.Inset;
				case BorderStyle3D.OutsetDeep:
					return BorderStyle3D.InsetOuterRedundant;
				default:
					return BorderStyle3D.None;
			}
		}

		internal static void DrawBarGripper(Graphics g, Rectangle bounds, Color c)
		{

		}

		/// <summary>
		/// Draws a check box with the visual styles of the system.
		/// </summary>
		private static void DrawThemedCheckBox(Graphics g, NPalette palette, Rectangle check, ButtonState state, bool hot)
		{
			// Without the palette's theme flag, ControlPaint draws the classic look.
			if (!palette.m_ThemeEnabled)
			{
				ControlPaint.DrawCheckBox(g, check, state);
				return;
			}

			int part = 3;	// BP_CHECKBOX
			int state1; 

			bool bChecked = (state & ButtonState.Checked) == ButtonState.Checked;
			bool bEnabled = !((state & ButtonState.Inactive) == ButtonState.Inactive);

			// disabled: 8 / 4, pressed: 7 / 3, hot: 6 / 2, normal: 5 / 1 (checked / unchecked)
			if (bEnabled == false)
				state1 = (bChecked ? 8 : 4);
			else
			{
				if ((state & ButtonState.Pushed) == ButtonState.Pushed)
					state1 = (bChecked ? 7 : 3);
				else if (hot)
					state1 = (bChecked ? 6 : 2);
				else
					state1 = (bChecked ? 5 : 1);
			}

			// The part and state ids follow the Button theme class: 3 is a checkbox here, and the
			// states follow the numbering in the comment above.
			NUxTheme.DrawThemeBackground(
				WindowClass.Button, g, part, state1, check);
		}

		/// <summary>
		/// Draws a radio button with the visual styles of the system.
		/// </summary>
		private static void DrawThemedRadioButton(Graphics g, NPalette palette, Rectangle check, ButtonState state, bool hot)
		{
			if (!palette.m_ThemeEnabled)
			{
				ControlPaint.DrawRadioButton(g, check, state);
				return;
			}

			// Part 2 selects the radio button glyph of the same Button class.
			int part = 2;	// BP_RADIOBUTTON
			int state1; 

			bool bChecked = (state & ButtonState.Checked) == ButtonState.Checked;
			bool bEnabled = !((state & ButtonState.Inactive) == ButtonState.Inactive);
			
			// get the state: disabled: 8 / 4, pressed: 7 / 3, hot: 6 / 2, normal: 5 / 1 (checked / unchecked)
			if (bEnabled == false)
				state1 = (bChecked ? 8 : 4);
			else
			{
				if ((state & ButtonState.Pushed) == ButtonState.Pushed)
					state1 = (bChecked ? 7 : 3);
				else if (hot)
					state1 = (bChecked ? 6 : 2);
				else
					state1 = (bChecked ? 5 : 1);
			}

			NUxTheme.DrawThemeBackground(
				WindowClass.Button, g, part, state1, check);
		}

		/// <summary>
		/// Draws a transparent flat dotted gripper
		/// </summary>
		private static void DrawFlatDotGripper(Graphics g, Rectangle bounds, Color back)
		{
			NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark = NColorHelper.Dark(back);

			Rectangle point;
			int maxX, maxY;

			int left = bounds.Left;
			int top = bounds.Top;

			SolidBrush brush = new SolidBrush(dark);
			// 2x2 dots on a 4 px grid; a dot is only placed if it starts at least 2 px before the
			// far edge.
			point = new Rectangle(left, top, 2, 2);

			maxY = top + bounds.Height - 2;
			maxX = left + bounds.Width - 2;
			while (point.Y < maxY)
			{
				while (point.X < maxX)
				{
					g.FillRectangle(brush, point);
					point.Offset(4, 0);
				}

				// Resets to the first column for each row.
				point.X = left;
				point.Offset(0, 4);
			}
			brush.Dispose();
		}

		/// <summary>
		/// Draws a flat lined gripper.
		/// </summary>
		private static void DrawFlatLineGripper(Graphics g, Rectangle bounds, Color back, Orientation orientation)
		{
			NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark = NColorHelper.Dark(back);

			int left = bounds.Left;
			int top = bounds.Top;
			int right = bounds.Right;
			int bottom = bounds.Bottom;
			int max;

			Pen pen = new Pen(dark);
			if(orientation == Orientation.Vertical)
			{
				// One line every 2 px, so dark lines and gaps alternate.
				max = top + bounds.Height;
				while (top < max)
				{
					g.DrawLine(pen, left, top, right - 1, top);
					top+=2;
				}
			}
			else
			{
				max = left + bounds.Width;
				while (left < max)
				{
					g.DrawLine(pen, left, top, left,  bottom - 1);
					left += 2;
				}
			}
			pen.Dispose();
		}

		/// <summary>
		/// Draws a transparent filled dot gripper
		/// </summary>
		private static void DrawFilledDotGripper(Graphics g, Rectangle bounds, Color back, bool lightIsClear)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark = NColorHelper.Dark(back);

			Rectangle point;
			int maxX, maxY;

			int left = bounds.Left;
			int top = bounds.Top;

			SolidBrush brush = new SolidBrush(lightIsClear ? dark : light);
			// The first pass is offset by one pixel, so the second pass partly covers it and each
			// dot gets a shadow or a highlight.
			point = new Rectangle(left + 1, top + 1, 2, 2);

			maxY = top + bounds.Height - 2;
			maxX = left + bounds.Width - 2;
			while (point.Y < maxY)
			{
				while (point.X < maxX)
				{
					g.FillRectangle(brush, point);
					point.Offset(4, 0);
				}

				point.X = left + 1;
				point.Offset(0, 4);
			}

			brush.Color = lightIsClear ? light : dark;
			point = new Rectangle(left, top, 2, 2);

			// The limit is one pixel tighter because these dots start one pixel earlier.
			maxY = top + bounds.Height - 3;
			maxX = left + bounds.Width - 3;
			while (point.Y < maxY)
			{
				while (point.X < maxX)
				{
					g.FillRectangle(brush, point);
					point.Offset(4, 0);
				}

				point.X = left;
				point.Offset(0, 4);
			}

			brush.Dispose();
		}

		/// <summary>
		/// Draws a filled lined gripper.
		/// </summary>
		private static void DrawFilledLineGripper(Graphics g, Rectangle bounds, Color back, Orientation orientation, bool lightIsClear)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark = NColorHelper.Dark(back);

 			int left = bounds.Left;
			int top = bounds.Top;
			int right = bounds.Right;
			int bottom = bounds.Bottom;

			// draw in two rounds to gain faster speed
			Pen pen = new Pen(lightIsClear? light : dark);
			int max;
			if(orientation == Orientation.Vertical)
			{
				// Lines on even rows in one color, then odd rows one pixel over in the other, make
				// raised ridges.
				max = bounds.Top + bounds.Height - 1;
				while (top < max)
				{
					g.DrawLine(pen, left, top, right - 2, top);
					top+=2;
				}

				pen.Color = lightIsClear? dark : light;
				top = bounds.Top + 1;
				max = bounds.Top + bounds.Height;
				while (top < max)
				{
					g.DrawLine(pen, left + 1, top, right - 1, top);
					top+=2;
				}
			}
			else
			{
				max = bounds.Left + bounds.Width - 1;
				while (left < max)
				{
					g.DrawLine(pen, left, top, left, bottom - 2);
					left+=2;
				}

				pen.Color = lightIsClear? dark : light;
				left = bounds.Left + 1;
				max = bounds.Left + bounds.Width;
				while (left < max)
				{
					g.DrawLine(pen, left, top + 1, left,  bottom - 1);
					left += 2;
				}
			}


			pen.Dispose();
		}

		/// <summary>
		/// Draws a transparent flat dotted corner gripper
		/// </summary>
		private static void DrawFlatDotSizeGrip(Graphics g, Rectangle bounds, Color back)
		{
			NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark = NColorHelper.Dark(back);

			int left = bounds.Left;
			int top = bounds.Top;
			int right = bounds.Right;
			int bottom = bounds.Bottom;

			Rectangle point;
			// Dots step 4 px left per column. Each column starts 4 px lower, which builds a
			// triangle in the bottom-right corner.
			top += 1;
			int column = 1;

			SolidBrush brush = new SolidBrush(dark);
			for(column = 1; right - 2 >= left; column++)
			{
				while(top + 2 <= bottom)
				{
					point = new Rectangle(right - 3, top, 2, 2);
					g.FillRectangle(brush, point);
					top+=4;
				}

				right-=4;
				// Column n starts at Top + 4n + 1, so the staircase keeps its diagonal.
				top = bounds.Top + column * 4 + 1;
			}

			brush.Dispose();
		}

		/// <summary>
		/// Draws a transparent flat lined corner gripper
		/// </summary>
		private static void DrawFlatLineSizeGrip(Graphics g, Rectangle bounds, Color back)
		{
			Color dark = NColorHelper.DarkDark(back);

			int left = bounds.Left;
			int top = bounds.Top;
			int right = bounds.Right;
			int bottom = bounds.Bottom;

			Pen pen = new Pen(dark);
			// Diagonals from bottom-left to top-right, each 2 px further into the corner.
			while(left < right && top < bottom)
			{
				g.DrawLine(pen, left, bottom, right, top);
				left+=2;
				top+=2;
			}

			pen.Dispose();
		}

		/// <summary>
		/// Draws a transparent filled dotted corner gripper
		/// </summary>
		private static void DrawFilledDotSizeGrip(Graphics g, Rectangle bounds, Color back, bool lightIsClear)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark = NColorHelper.Dark(back);

			int left = bounds.Left;
			int top = bounds.Top;
			int right = bounds.Right;
			int bottom = bounds.Bottom;

			Rectangle point;
			// The first pass starts one pixel lower and one pixel further right than the second,
			// so the dots overlap into raised dots.
			top += 2;

			int column = 1;
			SolidBrush brush = new SolidBrush(lightIsClear ? dark : light);
			for(column = 1; right - 2 >= left; column++)
			{
				while(top + 2 <= bottom)
				{
					point = new Rectangle(right - 2, top, 2, 2);
					g.FillRectangle(brush, point);
					top+=4;
				}

				right-=4;
				top = bounds.Top + column * 4 + 2;
			}

			brush.Color = lightIsClear ? light : dark;
			column = 1;
			right = bounds.Right; top = bounds.Top + 1;
			for(column = 1; right - 2 >= left; column++)
			{
				while(top + 2 <= bottom)
				{
					point = new Rectangle(right - 3, top, 2, 2);
					g.FillRectangle(brush, point);
					top+=4;
				}

				right-=4;
				top = bounds.Top + column * 4 + 1;
			}
			
			brush.Dispose();
		}

		/// <summary>
		/// Draws a filled, diagonal lined corner gripper
		/// </summary>
		private static void DrawFilledLineSizeGrip(Graphics g, Rectangle bounds, Color back, bool lightIsClear)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark = NColorHelper.Dark(back);

			int left = bounds.Left;
			int top = bounds.Top;
			int right = bounds.Right;
			int bottom = bounds.Bottom;
			int triangleSize = 0;

			Pen pen = new Pen(lightIsClear ? light : dark);

			while(left < right && top < bottom)
			{
				// Every group starts with the first color; the pen is switched back because the
				// previous group left it on the second color.
				if (triangleSize > 0)
					pen.Color = lightIsClear ? light : dark;

				g.DrawLine(pen, left, bottom, right, top);
				pen.Color = lightIsClear ? dark : light;

				// Each group is three adjacent diagonals, one in the first color and two in the
				// second, and groups repeat every 3 px.
				g.DrawLine(pen, left + 1, bottom, right, top + 1);
				g.DrawLine(pen, left + 2, bottom, right, top + 2);
				
				left+=3;
				top+=3;
				triangleSize++;
			}
			pen.Dispose();
		}
		#endregion

		#endregion

		#region Overrides

		/// <summary>
		/// Virtual method for updating, called when
		/// the palette changes.
		/// </summary>
		public virtual void Update()
		{
		}
		#endregion

		#region Get And Set

		/// <summary>
		/// Gets or sets the Palette of this renderer.
		/// </summary>
		public NPalette Palette
		{
			get 
			{ 
				return m_Palette; 
			}
			set 
			{
				// Null is rejected because every instance draw reads the palette's color table.
				// Update runs right away so derived caches follow the new palette.
				if (value == null)
					throw new ArgumentException("You may not set null as a Palette.");

				if (m_Palette != null)
					m_Palette.PaletteChanged -= new PaletteChangeEventHandler(OnPaletteChanged);
				m_Palette = value; 
				m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);
				this.Update();
			}
		}

		/// <summary>
		/// Gets the low level pen
		/// </summary>
		public Pen Pen
		{
			get { return m_Pen; }
		}

		/// <summary>
		/// Gets the low level brush
		/// </summary>
		public SolidBrush Brush
		{
			get { return m_Brush; }
		}

		/// <summary>
		/// Gets the string format
		/// </summary>
		public StringFormat StringFormat
		{
			get { return m_StringFormat; }
		}

		public Font SymbolFont
		{
			get{ return m_SymbolFont; }
		}
		#endregion
	}
}
