namespace Nevron.UI.WinForm.Controls
{
	// The look settings of a palette that the command bars, menus and tabs read. Nothing in the
	// library sets them, so each keeps its default. The one member each enum is asked for has a
	// non-zero value, so the default is none of them.
	public enum BackgroundStyle { ColorFill = 1 }
	public enum NToolbarPaletteLook { Opaque = 1 }
	public enum NCommandBarsBackgroundMode { VisualStyle = 1 }
	public enum TabStyle3D { VS2005 = 1 }
	public enum TabFlatStyle { Flat = 1 }
	public enum PaletteMode { Office2000 = 1 }

	public abstract partial class NPalette
	{
		internal BackgroundStyle BackgroundFillStyle;
		internal bool SmoothBackground;
		internal NToolbarPaletteLook m_Look;
		internal NCommandBarsBackgroundMode m_BackgroundMode;
		internal bool m_ExplorerBar;
		internal TabStyle3D TabStyle;
		internal bool FlatAppearance;
		internal TabFlatStyle m_eTabFlatStyle;
		internal bool m_bTabFlatButtonsUseBorder;
		internal PaletteMode m_PaletteMode;
	}
}
