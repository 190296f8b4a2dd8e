using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.UI
{
#region NBorderRenderer
/// <summary>
/// The NBorderRenderer class is a helper drawing class, which provides implementations 
/// of 3D border drawing operations. 
/// </summary>
public sealed class NBorderRenderer
{
	#region Constructors
	private NBorderRenderer()
	{
	}
	#endregion

	#region Static Methods
	/// <summary>
	/// Draws a flat rectangular.
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="c">A Color object that indicates the border color.</param>
	public static void DrawFlatBorder(Graphics g, Rectangle r, Color c)
	{
		Pen borderPen = new Pen(c);

		// DrawRectangle with a 1-pixel pen covers Width+1 by Height+1 pixels, so shrinking by one
		// keeps the outline inside r. The border methods below shrink for the same reason.
		r.Width -= 1;
		r.Height -= 1;

		g.DrawRectangle(borderPen, r);

		borderPen.Dispose();
	}
	/// <summary>
	/// Draws a 3D Light Raised Border using the specified colors.
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="light">A Color object that indicates the light which is reflected on the border.</param>
	/// <param name="dark">A Color object that indicates the dark shadow which is cast on the border.</param>
	public static void DrawLightRaisedBorder(Graphics g, Rectangle r, Color light, Color dark)
	{
		r.Width -= 1;
		r.Height -= 1;

		//Left and Top
		Pen borderPen = new Pen(light);
		// The light edges stop one pixel short, so the dark bottom and right lines own the corner
		// pixels.
		g.DrawLine(borderPen, r.Left, r.Top, r.Left, r.Bottom - 1);
		g.DrawLine(borderPen, r.Left, r.Top, r.Right - 1, r.Top);

		//Right, Bottom
		borderPen.Color = dark;
		g.DrawLine(borderPen, r.Left, r.Bottom, r.Right, r.Bottom);
		g.DrawLine(borderPen, r.Right, r.Top, r.Right, r.Bottom - 1);

		borderPen.Dispose();
	}

	/// <summary>
	/// Draws a 3D Light Sunken Border using the specified colors.
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="light">A Color object that indicates the light which is reflected on the border.</param>
	/// <param name="dark">A Color object that indicates the dark shadow which is cast on the border.</param>
	public static void DrawLightSunkenBorder(Graphics g, Rectangle r, Color light, Color dark)
	{
		r.Width -= 1;
		r.Height -= 1;

		//Left and Top
		Pen borderPen = new Pen(dark);
		g.DrawLine(borderPen, r.Left, r.Top, r.Left, r.Bottom - 1);
		g.DrawLine(borderPen, r.Left, r.Top, r.Right - 1, r.Top);

		//Right, Bottom
		borderPen.Color = light;
		g.DrawLine(borderPen, r.Left, r.Bottom, r.Right, r.Bottom);
		g.DrawLine(borderPen, r.Right, r.Top, r.Right, r.Bottom - 1);

		borderPen.Dispose();
	}

	/// <summary>
	/// Draws a 3D Raised Border using the specified colors.
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="light">A Color object that indicates the light which is reflected on the inner border.</param>
	/// <param name="lightLight">A Color object that indicates the light which is reflected on the outer border.</param>
	/// <param name="dark">A Color object that indicates the dark shadow which is cast on the inner border.</param>
	/// <param name="darkDark">A Color object that indicates the dark shadow which is cast on the outer border.</param>
	public static void DrawRaisedBorder(Graphics g, Rectangle r, Color light, Color lightLight, Color dark, Color darkDark)
	{
		r.Width -= 1;
		r.Height -= 1;

		int left   = r.Left;
		int top    = r.Top;
		int right  = r.Right;
		int bottom = r.Bottom;

		Pen borderPen = new Pen(lightLight);

		//Outer light
		g.DrawLine(borderPen, left, top, left, bottom - 1);
		// The top line starts one pixel to the right because the left line already covers the
		// corner.
		g.DrawLine(borderPen, left + 1, top, right - 1, top);

		//Outer dark
		borderPen.Color = darkDark;
		g.DrawLine(borderPen, right, top, right, bottom - 1);
		g.DrawLine(borderPen, left, bottom , right, bottom);

		//Inner light
		borderPen.Color = light;
		// The inner ring is inset by one pixel and follows the same corner rule as the outer ring.
		g.DrawLine(borderPen, left + 1, top + 1, left + 1, bottom - 2);
		g.DrawLine(borderPen, left + 2, top + 1, right - 2, top + 1);
		
		//Inner dark
		borderPen.Color = dark;
		g.DrawLine(borderPen, left + 1, bottom - 1, right - 1, bottom - 1);
		g.DrawLine(borderPen, right - 1, top + 1, right - 1, bottom - 2);

		borderPen.Dispose();
	}
	/// <summary>
	/// Draws a 3D Sunken Border using the specified colors.
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="light">A Color object that indicates the light which is reflected on the inner border.</param>
	/// <param name="lightLight">A Color object that indicates the light which is reflected on the outer border.</param>
	/// <param name="dark">A Color object that indicates the dark shadow which is cast on the inner border.</param>
	/// <param name="darkDark">A Color object that indicates the dark shadow which is cast on the outer border.</param>
	public static void DrawSunkenBorder(Graphics g, Rectangle r, Color light, Color lightLight, Color dark, Color darkDark)
	{
		r.Width -= 1;
		r.Height -= 1;

		int left   = r.Left;
		int top    = r.Top;
		int right  = r.Right;
		int bottom = r.Bottom;

		Pen borderPen = new Pen(dark);

		//Outer dark
		
		g.DrawLine(borderPen, left, top, left, bottom - 1);
		g.DrawLine(borderPen, left + 1, top, right - 1, top);

		//Outer light
		borderPen.Color = lightLight;
		g.DrawLine(borderPen, right, top, right, bottom - 1);
		g.DrawLine(borderPen, left, bottom, right, bottom);

		//Inner dark
		borderPen.Color = darkDark;
		g.DrawLine(borderPen, left + 1, top + 1, left + 1, bottom - 2);
		g.DrawLine(borderPen, left + 2, top + 1, right - 2, top + 1);
		
		//Inner light
		borderPen.Color = light;
		g.DrawLine(borderPen, left + 1, bottom - 1, right - 1, bottom - 1);
		g.DrawLine(borderPen, right - 1, top + 1, right - 1, bottom - 2);

		borderPen.Dispose();
	}
	
	/// <summary>
	/// Draws a 3D Etched Border using the specified colors.
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="light">A Color object that indicates the light which is reflected on the inner border.</param>
	/// <param name="lightLight">A Color object that indicates the light which is reflected on the outer border.</param>
	/// <param name="dark">A Color object that indicates the dark shadow which is cast on the inner border.</param>
	/// <param name="darkDark">A Color object that indicates the dark shadow which is cast on the outer border.</param>
	public static void DrawEtchedBorder(Graphics g, Rectangle r, Color light, Color lightLight, Color dark, Color darkDark)
	{
	}

	
	/// <summary>
	/// Draws a 3D border using the specified colors.
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="style">A BorderStyle3D member that indicates the border style.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="baseColor">A Color object that indicates the border color used when using flat borders.</param>
	/// <param name="light">A Color object that indicates the light which is reflected on the inner border.</param>
	/// <param name="lightLight">A Color object that indicates the light which is reflected on the outer border.</param>
	/// <param name="dark">A Color object that indicates the dark shadow which is cast on the inner border.</param>
	/// <param name="darkDark">A Color object that indicates the dark shadow which is cast on the outer border.</param>
	public static void DrawBorder3D(Graphics g, BorderStyle3D style, Rectangle r, Color baseColor, Color light, Color lightLight, Color dark, Color darkDark)
	{	
		// Default draws the same as Flat, and None draws nothing. The Raised and Sunken styles use
		// the two-ring methods, while the Inner and Outer styles draw a single ring.
		switch(style)
		{
			case BorderStyle3D.None:
				break;

			case BorderStyle3D.Default:
			case BorderStyle3D.Flat:
				DrawFlatBorder(g, r, baseColor);
				break;

			case BorderStyle3D.RaisedInner:
				DrawLightRaisedBorder(g, r, light, dark);
				break;

			case BorderStyle3D.RaisedOuter:
				DrawLightRaisedBorder(g, r, lightLight, darkDark);
				break;

			case BorderStyle3D.SunkenInner:
				DrawLightSunkenBorder(g, r, light, darkDark);
				break;

			case BorderStyle3D.SunkenOuter:
				DrawLightSunkenBorder(g, r, lightLight, dark);
				break;

			case BorderStyle3D.Raised:
				DrawRaisedBorder(g, r, light, lightLight, dark, darkDark);
				break;

			case BorderStyle3D.Sunken:
				DrawSunkenBorder(g, r, light, lightLight, dark, darkDark);
				break;

			case BorderStyle3D.Etched:
				DrawEtchedBorder(g, r, light, lightLight, dark, darkDark);
				break;
		}
	}

	/// <summary>
	/// Draws a focus rectangle with the specified color;
	/// </summary>
	/// <param name="g">A Graphics object.</param>
	/// <param name="r">A Rectangle object that indicates the border source.</param>
	/// <param name="c">A Color object that indicates the focus rectangle color.</param>
	public static void DrawFocusRect(Graphics g, Rectangle r, Color c)
	{
		Pen focusPen = new Pen(c);

		focusPen.DashStyle = DashStyle.Dot;

		// The state is saved so the clip and smoothing changes made here do not leak to the
		// caller.
		GraphicsState state = g.Save();

		Rectangle clipRect = r;

		// The clip is one pixel larger than r, so the dotted right and bottom edges, which fall on
		// r.Right and r.Bottom, are not cut off.
		clipRect.Inflate(1, 1);
		g.SmoothingMode = SmoothingMode.Default;
		g.SetClip(clipRect);
		g.DrawRectangle(focusPen, r);

		g.Restore(state);

		focusPen.Dispose();
	}
	#endregion
}
#endregion
}
