using System;

namespace Nevron.UI
{
	/// <summary>
	/// The GDI DrawText format flags an NGdiTextFormat combines in its FormatMask.
	/// </summary>
	[Flags]
	public enum GdiTextFormatFlags
	{
		Top = 0x0,
		Left = 0x0,
		Center = 0x1,
		Right = 0x2,
		VCenter = 0x4,
		Bottom = 0x8,
		WordBreak = 0x10,
		SingleLine = 0x20,
		ExpandTabs = 0x40,
		TabStop = 0x80,
		NoClip = 0x100,
		ExternalLeading = 0x200,
		NoPrefix = 0x800,
		EditControl = 0x2000,
		PathEllipsis = 0x4000,
		EndEllipsis = 0x8000,
		RtlLeading = 0x20000,
		WordEllipsis = 0x40000,
		HidePrefix = 0x100000,
		PrefixOnly = 0x200000
	}
}

namespace Nevron.UI
{
	/// <summary>
	/// Layout flags for drawing one text block: the GDI DrawText flags for single line and centring.
	/// </summary>
	[Flags]
	public enum NTextLayoutStyle
	{
		CenterJustify = 0x1,
		MiddleJustify = 0x4,
		SingleLine = 0x20
	}
}
