// Colour entries of NColorTable that the renderers and palettes use and the table's first part
// lacks. The palettes (NUIPalette) set the first group per colour scheme; the others start from the
// system colours. Every entry is an NColorInfo, so SetDefault and Copy take them in by reflection.
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	public partial class NColorTable
	{
		// Set by the palettes for each colour scheme.
		internal NColorInfo m_CheckedGradientBegin = new NColorInfo();
		/// <summary>
		/// Entries made with a bare NColorInfo have an empty default colour with IsDefault true, so
		/// Color gives Color.Empty until they are set. An empty colour has alpha 0, so
		/// GetGrayed(-40) on it yields ARGB(0,40,40,40), which is still fully transparent.
		/// </summary>
		internal NColorInfo m_CheckedGradientEnd = new NColorInfo();
		/// <summary>
		/// These initializers run before the body of any NColorTable constructor, so a constructor
		/// can already read or overwrite every entry.
		/// </summary>
		internal NColorInfo m_ControlGradientBegin = new NColorInfo();
		internal NColorInfo m_ControlGradientEnd = new NColorInfo();
		internal NColorInfo m_HighlightBorder = new NColorInfo();
		internal NColorInfo m_HotGradientBegin = new NColorInfo();
		internal NColorInfo m_HotGradientEnd = new NColorInfo();
		internal NColorInfo m_LightBorder = new NColorInfo();
		internal NColorInfo m_PressedGradientBegin = new NColorInfo();
		internal NColorInfo m_PressedGradientEnd = new NColorInfo();
		/// <summary>
		/// This entry is separate from the public Shadow entry below. This one starts empty and
		/// that one starts from ControlDark, and setting one leaves the other as it was.
		/// </summary>
		internal NColorInfo m_Shadow = new NColorInfo();
		internal NColorInfo m_Checked = new NColorInfo();
		internal NColorInfo m_HighlightLT = new NColorInfo();
		internal NColorInfo m_Pressed = new NColorInfo();

		// Read by the renderers; they start from the system colours.
		public NColorInfo BoxBackgroundHover = Initial(SystemColors.Highlight);
		/// <summary>
		/// Each Initial call makes its own NColorInfo. Entries that start from the same system
		/// colour, such as this one and BoxBorderHover, are therefore separate objects, and a
		/// custom colour set on one does not show on the other.
		/// </summary>
		public NColorInfo BoxBackgroundPressed = Initial(SystemColors.ControlDark);
		public NColorInfo BoxBorderHover = Initial(SystemColors.ControlDark);
		public NColorInfo BoxBorderPressed = Initial(SystemColors.ControlDark);
		public NColorInfo BoxForegroundHover = Initial(SystemColors.ControlText);
		public NColorInfo BtnCoolShadow = Initial(SystemColors.ControlDark);
		public NColorInfo ButtonBorder = Initial(SystemColors.ControlDark);
		public NColorInfo ButtonFaceDark = Initial(SystemColors.ControlDark);
		public NColorInfo ButtonFaceLight = Initial(SystemColors.ControlLightLight);
		/// <summary>
		/// ButtonHotBegin and ButtonHotEnd both start from Highlight, so they give the same colour
		/// while neither holds a custom one.
		/// </summary>
		public NColorInfo ButtonHotBegin = Initial(SystemColors.Highlight);
		public NColorInfo ButtonHotEnd = Initial(SystemColors.Highlight);
		public NColorInfo ButtonHotGlyph = Initial(SystemColors.ControlText);
		public NColorInfo ButtonHoverForeText = Initial(SystemColors.ControlText);
		public NColorInfo ButtonPressedBegin = Initial(SystemColors.ControlDark);
		public NColorInfo ButtonPressedEnd = Initial(SystemColors.ControlDark);
		/// <summary>
		/// Because these entries are public fields, callers outside the assembly can replace them
		/// outright, not only recolour them through CustomColor and IsDefault. Whatever object is
		/// stored here is what later readers of the field get.
		/// </summary>
		public NColorInfo ButtonText = Initial(SystemColors.ControlText);
		public NColorInfo CaptionButtonGlyph = Initial(SystemColors.ControlText);
		/// <summary>
		/// ControlLightLight here and m_ControlLightLight further down start from the same system
		/// colour but are two entries, so a change made to one is not seen by readers of the other.
		/// </summary>
		public NColorInfo ControlLightLight = Initial(SystemColors.ControlLightLight);
		public NColorInfo ControlLigth = Initial(SystemColors.Control);
		public NColorInfo ControlMedium = Initial(SystemColors.Control);
		public NColorInfo ControlMediumDark = Initial(SystemColors.ControlDark);
		public NColorInfo ControlMediumLight = Initial(SystemColors.ControlLightLight);
		public NColorInfo ControlMediumMedium = Initial(SystemColors.Control);
		public NColorInfo ControlPressed = Initial(SystemColors.ControlDark);
		public NColorInfo DefaultBorderDarkDark = Initial(SystemColors.ControlDarkDark);
		public NColorInfo DropDownCaption = Initial(SystemColors.ActiveCaption);
		public NColorInfo EditFocusBackground = Initial(SystemColors.Window);
		public NColorInfo EditHoverEdge = Initial(SystemColors.ControlDark);
		public NColorInfo FocusedItemFore = Initial(SystemColors.ControlText);
		public NColorInfo Gripper = Initial(SystemColors.ControlDark);
		public NColorInfo HighlightColor = Initial(SystemColors.ControlLightLight);
		public NColorInfo MenuBack = Initial(SystemColors.Menu);
		/// <summary>
		/// MenuBorder, m_MenuBorder, m_menuBorderMajor and m_menuFrame all start from ControlDark
		/// as four independent entries, so each must be set on its own to change them all.
		/// </summary>
		public NColorInfo MenuBorder = Initial(SystemColors.ControlDark);
		public NColorInfo Outset = Initial(SystemColors.ControlLight);
		public NColorInfo SelectedItemBack = Initial(SystemColors.Highlight);
		/// <summary>
		/// Like the hot button pair, SelectedItemBegin, SelectedItemEnd and SelectedItemBack all
		/// start from Highlight and give one colour until one of them is customised.
		/// </summary>
		public NColorInfo SelectedItemBegin = Initial(SystemColors.Highlight);
		public NColorInfo SelectedItemEnd = Initial(SystemColors.Highlight);
		public NColorInfo SelectionBorder = Initial(SystemColors.Highlight);
		public NColorInfo SelectionText = Initial(SystemColors.HighlightText);
		public NColorInfo Shadow = Initial(SystemColors.ControlDark);
		public NColorInfo TabGroupBorder = Initial(SystemColors.ControlDark);
		public NColorInfo TextControlBackground = Initial(SystemColors.ControlText);
		public NColorInfo TrackBarChannel = Initial(SystemColors.ControlDark);
		public NColorInfo TrackBarThumb = Initial(SystemColors.Control);
		/// <summary>
		/// The internal entries from here on are filled the same way as the public ones above but
		/// can be reached only inside the assembly.
		/// </summary>
		internal NColorInfo m_3DDark = Initial(SystemColors.ControlDark);
		internal NColorInfo m_3DHighlight = Initial(SystemColors.ControlLightLight);
		internal NColorInfo m_Arrow = Initial(SystemColors.ControlText);
		internal NColorInfo m_ArrowAccent = Initial(SystemColors.ControlText);
		internal NColorInfo m_CaptionButtonHover = Initial(SystemColors.Highlight);
		internal NColorInfo m_CaptionButtonPush = Initial(SystemColors.ControlDark);
		internal NColorInfo m_ComboBorder = Initial(SystemColors.ControlDark);
		internal NColorInfo m_ControlLightLight = Initial(SystemColors.ControlLightLight);
		internal NColorInfo m_DockPaneBorder = Initial(SystemColors.ControlDark);
		internal NColorInfo m_FloatingSchemeColors = Initial(SystemColors.Control);
		internal NColorInfo m_HighTabBg1 = Initial(SystemColors.Control);
		internal NColorInfo m_HighTabBg2 = Initial(SystemColors.Control);
		internal NColorInfo m_HoverTabText = Initial(SystemColors.HotTrack);
		internal NColorInfo m_HyperlinkColor = Initial(SystemColors.HotTrack);
		internal NColorInfo m_HyperlinkColorHighlighted = Initial(SystemColors.HotTrack);
		internal NColorInfo m_ItemBorder = Initial(SystemColors.ControlDark);
		internal NColorInfo m_LeftColumnEnd = Initial(SystemColors.Control);
		internal NColorInfo m_LeftColumnStart = Initial(SystemColors.Control);
		internal NColorInfo m_LightArea = Initial(SystemColors.ControlLightLight);
		internal NColorInfo m_MenuBorder = Initial(SystemColors.ControlDark);
		internal NColorInfo m_MenuItemSelected = Initial(SystemColors.Highlight);
		internal NColorInfo m_MenuTextDisabled = Initial(SystemColors.GrayText);
		internal NColorInfo m_MenuTextSelected = Initial(SystemColors.Highlight);
		internal NColorInfo m_NativeTab = Initial(SystemColors.Control);
		internal NColorInfo m_NormalSchemeColors = Initial(SystemColors.Control);
		internal NColorInfo m_Pushed = Initial(SystemColors.ControlDark);
		internal NColorInfo m_RecordBorder = Initial(SystemColors.ControlDark);
		internal NColorInfo m_ScrollBarBack = Initial(SystemColors.Control);
		internal NColorInfo m_ScrollBarPressed = Initial(SystemColors.ControlDark);
		internal NColorInfo m_TabBg1 = Initial(SystemColors.Control);
		internal NColorInfo m_TabBg2 = Initial(SystemColors.Control);
		internal NColorInfo m_TabText = Initial(SystemColors.ControlText);
		internal NColorInfo m_Text = Initial(SystemColors.ControlText);
		internal NColorInfo m_TextNormal = Initial(SystemColors.ControlText);
		internal NColorInfo m_ToolbarTextSelected = Initial(SystemColors.Highlight);
		internal NColorInfo m_borderDark = Initial(SystemColors.ControlDark);
		internal NColorInfo m_borderLight = Initial(SystemColors.ControlDark);
		internal NColorInfo m_controlDark = Initial(SystemColors.ControlDark);
		internal NColorInfo m_frontLight = Initial(SystemColors.ControlLightLight);
		internal NColorInfo m_frontRound = Initial(SystemColors.ControlLightLight);
		internal NColorInfo m_frontSharp = Initial(SystemColors.ControlLightLight);
		internal NColorInfo m_menuBorderMajor = Initial(SystemColors.ControlDark);
		internal NColorInfo m_menuFill = Initial(SystemColors.Menu);
		internal NColorInfo m_menuFrame = Initial(SystemColors.ControlDark);
		internal NColorInfo m_menuHover = Initial(SystemColors.Highlight);
		internal NColorInfo m_menuPress = Initial(SystemColors.ControlDark);
		internal NColorInfo m_menuPushFill = Initial(SystemColors.ControlDark);
		internal NColorInfo m_menuPushHover = Initial(SystemColors.Highlight);
		internal NColorInfo m_menuSelectedPressFill = Initial(SystemColors.Highlight);
		internal NColorInfo m_menuText = Initial(SystemColors.ControlText);
		internal NColorInfo m_windowFill = Initial(SystemColors.Window);

		/// <summary>
		/// The method is static because an instance field initializer cannot call an instance
		/// method. It sets only DefaultColor, and IsDefault stays true from the NColorInfo
		/// constructor, so Color returns the system colour. A caller that sets CustomColor must
		/// also set IsDefault to false before the custom colour takes effect. Setting IsDefault
		/// back to true restores the system colour without losing the custom one.
		/// </summary>
		static NColorInfo Initial(Color color)
		{
			NColorInfo info = new NColorInfo();
			// CustomColor is left empty, so Light, Dark and GetGrayed all work from this system
			// colour.
			info.DefaultColor = color;
			return info;
		}
	}
}
