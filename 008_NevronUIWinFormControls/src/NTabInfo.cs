using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The layout settings a tab strip hands to its layout and tabs: alignment, style, spacing,
	/// sizes, image list and text options. A value type, so each tab keeps its own copy.
	/// </summary>
	public struct NTabInfo
	{
		#region Constructors

		public NTabInfo(TabAlign align, TabStyle style, NPalette palette)
		{
			this = Default;
			MenuAlignment = align;
			Style = style;
			Palette = palette;
		}

		#endregion

		#region Methods

		public void Reset()
		{
			this = Default;
		}

		#endregion

		#region Fields

		public static readonly NTabInfo Default = new NTabInfo();

		/// <summary>The side the tabs sit on.</summary>
		public TabAlign MenuAlignment;
		public TabStyle Style;
		public NPalette Palette;
		public NTabStrip Parent;

		public int TabSpace;
		public int FirstTabOffset;
		public int SelectedTabOffset;
		public int CurveWidth;
		public int Height;
		public bool HotTrack;

		public ImageList ImageList;
		public Size ImageSize;

		public TabFitMode FitMode;
		public TextOrientation TextOrientation;
		public TabTextVisibility TextVisibility;

		#endregion
	}
}
