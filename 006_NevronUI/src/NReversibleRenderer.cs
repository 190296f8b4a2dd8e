using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Nevron.Utility;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
#region NReversibleRenderer
/// <summary>
/// The NReversibleRenderer class is a helper drawing class, which provides implementations 
/// of reversible drawing operations. 
/// </summary>
public sealed class NReversibleRenderer
{
	#region Constructors
	private NReversibleRenderer()
	{
	}
	#endregion

	#region Static Methods
	/// <summary>
	/// Draws reversible rectangle that has frame with a width of 4 pixels.
	/// </summary>
	/// <param name="r">A Rectangle object that represents coordinates and size of the rectangle.</param>
	public static void DrawReversibleFrame(Rectangle r)
	{
		// The frame is the rectangle minus itself inset by 4 on each side. For a 100x50 rectangle
		// the hole is 92x42, which leaves a 4-pixel band.
		Region frame = new Region(r);
		r.Inflate(-4, -4);
		frame.Exclude(r);

		DrawReversibleFrame(frame);
		
		frame.Dispose();
	}
	/// <summary>
	/// Draws reversible rectangle with frame that has the specified width.
	/// </summary>
	/// <param name="r">A Rectangle object that represents coordinates and size of the rectangle.</param>
	/// <param name="frameWidth">An int value that indicates frame width.</param>
	public static void DrawReversibleFrame(Rectangle r, int frameWidth)
	{
		Region frame = new Region(r);
		// If frameWidth reaches half the smaller side, the inset rectangle is empty and the whole
		// rectangle is filled.
		r.Inflate(-frameWidth, -frameWidth);
		frame.Exclude(r);

		DrawReversibleFrame(frame);
		
		frame.Dispose();
	}
	/// <summary>
	/// Draws reversible Region filled with halftone brush.
	/// </summary>
	/// <param name="frame">A Region object that indicates frame position.</param>
	public static void DrawReversibleFrame(Region frame)
	{
		// Drawing goes to the screen DC, so the frame shows over every window. Because the
		// operation inverts pixels, repeating the call with the same region restores the screen;
		// callers erase a frame that way.
		IntPtr windowDC = NUser32.GetDC(IntPtr.Zero);
		Graphics g = Graphics.FromHdc(windowDC);
		
		//Create a region and set it as a clipping region
		IntPtr regHandle = frame.GetHrgn(g);
		NGdi32.SelectClipRgn(windowDC, regHandle);

		//Get the bounding rect and fill it with the halftone brush
		NWin32.RECT clippingBox = new NWin32.RECT();
		NGdi32.GetClipBox(windowDC, ref clippingBox);

		IntPtr oldBrushHandle = NGdi32.SelectObject(windowDC, NGdiCache.HalfToneBrush);
		//PATINVERT raster operation
		NGdi32.PatBlt(windowDC, clippingBox.left, clippingBox.top, clippingBox.right - clippingBox.left, clippingBox.bottom - clippingBox.top, 0x005A0049); 
		// The previous brush and the empty clip are put back before the DC is released, so the DC
		// goes back in its original state.
		NGdi32.SelectObject(windowDC, oldBrushHandle);
		NGdi32.SelectClipRgn(windowDC, IntPtr.Zero);

		//Release all resources
		NGdi32.DeleteObject(regHandle);
		NUser32.ReleaseDC(IntPtr.Zero, windowDC);
		g.Dispose();
	}
	#endregion
}
#endregion
}
