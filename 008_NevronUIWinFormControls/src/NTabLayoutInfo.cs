using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The old and new size of a tab strip, handed to its layout on resize.
	/// </summary>
	public struct NResizeInfo
	{
		public NResizeInfo(Size oldSize, Size newSize)
		{
			OldSize = oldSize;
			NewSize = newSize;
		}

		public Size OldSize;
		public Size NewSize;
	}

	/// <summary>
	/// The sizes a shrinking layout works with along the tab row: the room to fit into, the
	/// tabs' present total and their preferred (unshrunk) total.
	/// </summary>
	internal struct NTabShrinkInfo
	{
		public static readonly NTabShrinkInfo Empty = new NTabShrinkInfo();

		public int SizeToFit;
		public int CurrentSize;
		public int PrefferedSize;
	}

	/// <summary>
	/// What measuring tab texts needs: the graphics, the fonts and the string format.
	/// </summary>
	public class NMeasureStringInfo
	{
		public NMeasureStringInfo(Graphics g, Font font, StringFormat format)
		{
			Graphics = g;
			Font = font;
			SelectedFont = font;
			Format = format;
		}

		public Graphics Graphics;
		public Font Font;
		public Font SelectedFont;
		public StringFormat Format;
	}
}
