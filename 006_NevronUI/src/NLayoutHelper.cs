/*
 * Static helpers that place content inside rectangles by ContentAlignment, mirror alignments for
 * right-to-left layout, add or remove NPadding, and convert between Rectangle and the Win32 RECT.
 * The Any* masks group the nine ContentAlignment values by row or column, so one bitwise AND tests
 * a placement. No method keeps state, and a null padding leaves rectangles and sizes as they are.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Alignment and rectangle helpers used by the layouts of items, captions and glyphs.
	/// </summary>
	public sealed class NLayoutHelper
	{
		/// <summary>
		/// The private constructor blocks instances from outside; every member is static or const.
		/// </summary>
		NLayoutHelper()
		{
		}

		/// <summary>
		/// Each ContentAlignment value is a single bit, so OR-ing one row or column of them gives a
		/// mask that matches any of its three members.
		/// </summary>
		public const ContentAlignment AnyTop = ContentAlignment.TopLeft | ContentAlignment.TopCenter | ContentAlignment.TopRight;
		public const ContentAlignment AnyMiddle = ContentAlignment.MiddleLeft | ContentAlignment.MiddleCenter | ContentAlignment.MiddleRight;
		public const ContentAlignment AnyBottom = ContentAlignment.BottomLeft | ContentAlignment.BottomCenter | ContentAlignment.BottomRight;
		public const ContentAlignment AnyLeft = ContentAlignment.TopLeft | ContentAlignment.MiddleLeft | ContentAlignment.BottomLeft;
		public const ContentAlignment AnyCenter = ContentAlignment.TopCenter | ContentAlignment.MiddleCenter | ContentAlignment.BottomCenter;
		public const ContentAlignment AnyRight = ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight;

		/// <summary>
		/// Mirrors left and right alignment when the layout is right to left.
		/// </summary>
		public static ContentAlignment RtlTranslateContent(RightToLeft rightToLeft, ContentAlignment align)
		{
			if (rightToLeft != RightToLeft.Yes)
				return align;
			// The centre alignments have no mirror, so they reach the final return unchanged.
			switch (align)
			{
				case ContentAlignment.TopLeft: return ContentAlignment.TopRight;
				case ContentAlignment.TopRight: return ContentAlignment.TopLeft;
				case ContentAlignment.MiddleLeft: return ContentAlignment.MiddleRight;
				case ContentAlignment.MiddleRight: return ContentAlignment.MiddleLeft;
				case ContentAlignment.BottomLeft: return ContentAlignment.BottomRight;
				case ContentAlignment.BottomRight: return ContentAlignment.BottomLeft;
			}
			return align;
		}

		/// <summary>
		/// Places content of the given size in the display rectangle by the alignment.
		/// </summary>
		public static Rectangle GetContentBounds(Rectangle display, Size content, ContentAlignment align)
		{
			int x = display.X;
			int y = display.Y;
			// The centre test comes before the right test, and a left alignment keeps display.X.
			// Example: display (0, 0, 100, 20), content 30 by 10 and MiddleCenter give x = 35 and
			// y = 5. Content larger than the display gives a negative offset and overhangs on both
			// sides.
			if ((align & AnyCenter) != 0)
				x += (display.Width - content.Width) / 2;
			else if ((align & AnyRight) != 0)
				x = display.Right - content.Width;
			if ((align & AnyMiddle) != 0)
				y += (display.Height - content.Height) / 2;
			else if ((align & AnyBottom) != 0)
				y = display.Bottom - content.Height;
			return new Rectangle(x, y, content.Width, content.Height);
		}

		/// <summary>
		/// A rectangle of the given size centred in r.
		/// </summary>
		public static Rectangle CenterRect(Rectangle r, Size s)
		{
			// Integer division truncates, so an odd leftover puts the extra pixel on the right or
			// bottom: width 11 with s.Width 4 leaves 3 on the left and 4 on the right.
			return new Rectangle(r.X + (r.Width - s.Width) / 2, r.Y + (r.Height - s.Height) / 2, s.Width, s.Height);
		}

		/// <summary>
		/// The largest square centred in the bounds.
		/// </summary>
		public static Rectangle GetSquare(Rectangle bounds)
		{
			int side = Math.Min(bounds.Width, bounds.Height);
			return CenterRect(bounds, new Size(side, side));
		}

		public static Rectangle ApplyPadding(Rectangle r, NPadding padding)
		{
			if (padding == null)
				return r;
			// Example: (0, 0, 100, 50) with 5 on every side gives (5, 5, 90, 40). Nothing is
			// clamped, so a padding wider than r gives a negative width.
			return new Rectangle(r.X + padding.Left, r.Y + padding.Top,
				r.Width - padding.Left - padding.Right, r.Height - padding.Top - padding.Bottom);
		}

		public static Size DeflateSize(int width, int height, NPadding padding)
		{
			if (padding == null)
				return new Size(width, height);
			return new Size(width - padding.Left - padding.Right, height - padding.Top - padding.Bottom);
		}

		/// <summary>
		/// RECT holds edges rather than a size, hence FromLTRB; RectFromRectangle is the reverse.
		/// </summary>
		public static Rectangle RectangleFromRect(NWin32.RECT rect)
		{
			return Rectangle.FromLTRB(rect.left, rect.top, rect.right, rect.bottom);
		}

		/// <summary>
		/// Reverses ApplyPadding: applying a padding and then inflating by the same padding gives
		/// back the original rectangle.
		/// </summary>
		public static Rectangle InflateRect(Rectangle r, NPadding padding)
		{
			if (padding == null)
				return r;
			return new Rectangle(r.X - padding.Left, r.Y - padding.Top,
				r.Width + padding.Left + padding.Right, r.Height + padding.Top + padding.Bottom);
		}

		public static NWin32.RECT RectFromRectangle(Rectangle r)
		{
			// All four fields are assigned one by one, because C# needs a local struct fully
			// assigned before it is returned.
			NWin32.RECT rect;
			rect.left = r.Left;
			rect.top = r.Top;
			rect.right = r.Right;
			rect.bottom = r.Bottom;
			return rect;
		}
	}
}
