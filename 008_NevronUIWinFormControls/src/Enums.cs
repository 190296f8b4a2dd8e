/*
 * Defines the public and internal enumerations that select control styles, layouts, animations and
 * interaction states. Several are bit sets whose composite members are sums of single-bit members.
 * The imported namespace supplies the Editor, TypeConverter and EditorBrowsable attributes placed
 * on some of them.
 */
using System.ComponentModel;

namespace Nevron.UI.WinForm.Controls
{
	#region Public enumerations

	public enum DropDownBehaviour
	{
		Default = 0,
		AlwaysDropDown = 1,
		NeverDropDown = 2,
	}

	public enum ExceedBoundsLogic
	{
		None = 0,
		Hide = 1,
		Resize = 2,
	}

	public enum ExpanderState
	{
		Expanded = 0,
		Collapsed = 1,
	}

	public enum FillStyle
	{
		Solid = 0,
		Gradient = 1,
		Glass = 2,
		Gel = 3,
		Hatch = 4,
		Texture = 5,
		SegmentedImage = 6,
	}

	public enum FontDisplayStyle
	{
		Name = 0,
		NameInFont = 1,
		NameAndSample = 2,
	}

	public enum GradientStyle
	{
		Normal = 0,
		Vista = 1,
		SigmaBell = 2,
		Vertical = 3,
	}

	public enum GripperVisibility
	{
		Automatic = 0,
		Show = 1,
		Hide = 2,
	}

	public enum GroupBoxStyle
	{
		Default = 0,
		LineAtTop = 1,
	}

	public enum ImageDrawMode
	{
		Normal = 0,
		Stretch = 1,
		Tile = 2,
		Center = 3,
	}

	public enum InteractiveState
	{
		Default = 0,
		Hovered = 1,
		Pressed = 2,
		Disabled = 3,
	}

	public enum LabelControlRelation
	{
		LabelBeforeControl = 0,
		ControlBeforeLabel = 1,
		LabelAboveControl = 2,
		ControlAboveLabel = 3,
	}

	public enum MenuAlignment
	{
		Automatic = 0,
		Left = 1,
		Right = 2,
		Top = 3,
		Bottom = 4,
	}

	public enum MenuAnimation
	{
		None = 0,
		Fade = 1,
		Slide = 2,
		Scroll = 3,
		Unfold = 4,
	}

	public enum OptionButtonMode
	{
		Modal = 0,
		DropDown = 1,
	}

	public enum PaletteChange
	{
		ColorTable = 1,
		UseThemes = 2,
		BlendStyle = 4,
		Property = 8,
		/// <summary>
		/// Each member is a distinct bit, and All is 7, the union of ColorTable, UseThemes and
		/// BlendStyle (1 + 2 + 4). Property (8) lies outside All, so All AND Property is zero.
		/// </summary>
		All = 7,
		None = 0,
	}

	/// <summary>
	/// The bits are ordered differently from PaletteChange: ColorTable is 4 here but 1 there, so
	/// casting a value of one enum to the other changes its meaning. All is again 7, the union of
	/// the three bits, and the flags editor and converter attributes let the designer edit it as
	/// combined bits.
	/// </summary>
	[Editor(typeof(NFlagsEnumTypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
	[TypeConverter(typeof(NPaletteInheritanceConverter))]
	public enum PaletteInheritance
	{
		None = 0,
		BlendStyle = 1,
		UseThemes = 2,
		ColorTable = 4,
		All = 7,
	}

	public enum PenStyle
	{
		Solid = 0,
		UseBrush = 1,
	}

	[System.Flags]
	public enum PopupAnimation
	{
		None = 0,
		Slide = 1,
		Fade = 2,
		/// <summary>
		/// SlideFade is 3, the OR of Slide (1) and Fade (2), so it carries both bits under the
		/// Flags attribute.
		/// </summary>
		SlideFade = 3,
	}

	public enum PopupCaptionButtonId
	{
		Close = 0,
		Options = 1,
	}

	public enum PredefinedFrame
	{
		None = 0,
		Simple = 1,
		VistaSlate = 2,
		VistaRoyal = 3,
		OpusAlpha = 4,
		Inspirat = 5,
		Office2007Blue = 6,
		Office2007Aqua = 7,
	}

	public enum PredefinedPopupStyle
	{
		None = 0,
		Office2003 = 1,
		Messenger = 2,
		Shaped = 3,
	}

	public enum ProgressBarStyle
	{
		Solid = 0,
		Gradient = 1,
	}

	public enum SeparatorStyle
	{
		Space = 0,
		Line = 1,
	}

	public enum ShadowStyle
	{
		Solid = 0,
		LinearBlur = 1,
	}

	public enum ShowArrowStyle
	{
		Default = 0,
		Never = 1,
		Always = 2,
	}

	public enum SizeHint
	{
		None = 0,
		Increase = 1,
		Decrease = 2,
	}

	public enum TabAlign
	{
		Top = 0,
		Bottom = 1,
		Left = 2,
		Right = 3,
	}

	public enum TabFitMode
	{
		None = 0,
		Shrink = 1,
		Multiline = 2,
	}

	public enum TabStyle
	{
		Standard = 0,
		Buttons = 1,
		MultiDocument = 2,
	}

	public enum TabTextVisibility
	{
		All = 0,
		SelectedOnly = 1,
	}

	public enum TextBoxInputMode
	{
		Default = 0,
		NumericInteger = 1,
	}

	public enum TextureMode
	{
		Normal = 0,
		Stretch = 1,
		Center = 2,
		Tile = 3,
		TileFlipX = 4,
		TileFlipY = 5,
		TileFlipXY = 6,
	}

	/// <summary>
	/// EditorBrowsableState.Never hides it from IntelliSense, though it stays public and usable.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum Visibility
	{
		Visible = 0,
		Hidden = 1,
	}

	#endregion

	#region Infrastructure enumerations

	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum PanelKind
	{
		Normal = 1,
		Pendant = 2,
		Caption = 4,
		Mdi = 8,
		ControlHost = 16,
		MdiList = 32,
		/// <summary>
		/// These are masks built from the single bits above. Default 17 = Normal (1) + ControlHost
		/// (16). Arrangeable 25 = Normal + Mdi (8) + ControlHost. Internal 14 = Pendant (2) +
		/// Caption (4) + Mdi.
		/// </summary>
		Default = 17,
		Arrangeable = 25,
		Internal = 14,
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum ScrollBarPartState
	{
		/// <summary>
		/// Each part has an even idle value and a pressed value one higher, so the low bit marks
		/// the pressed state: ThumbPressed 5 = Thumb 4 + 1. None (10) follows the last pair.
		/// </summary>
		FirstButton = 0,
		FirstButtonPressed = 1,
		SecondButton = 2,
		SecondButtonPressed = 3,
		Thumb = 4,
		ThumbPressed = 5,
		BeforeThumb = 6,
		BeforeThumbPressed = 7,
		AfterThumb = 8,
		AfterThumbPressed = 9,
		None = 10,
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum InvalidationMode
	{
		None = 0,
		Total = 1,
		Bounds = 2,
	}

	internal enum TabButtonType
	{
		LeftScroll = 0,
		RightScroll = 1,
		Close = 2,
		DropDown = 3,
	}

	internal enum CaptionButtonType
	{
		Close = 0,
		Max = 1,
		Min = 2,
		Restore = 3,
		Help = 4,
	}

	internal enum VisibilityChange
	{
		None = 0,
		Hide = 1,
		Show = 2,
	}

	internal enum MdiButtonType
	{
		Close = 0,
		Restore = 1,
		Minimize = 2,
		Icon = 3,
	}

	internal enum InvertMode
	{
		Normal = 0,
		Inverted = 1,
	}

	internal enum HookType
	{
		/// <summary>
		/// Hook kinds are single bits from 1 to 64, so several can be ORed into one value, with
		/// None as the empty set.
		/// </summary>
		None = 0,
		Message = 1,
		WndProc = 2,
		Mouse = 4,
		LowMouse = 8,
		Shell = 16,
		Keyboard = 32,
		MsgFilter = 64,
	}

	internal enum SystemMenuCommand
	{
		Restore = 0,
		Move = 1,
		Size = 2,
		Minimize = 3,
		Maximize = 4,
		NextWindow = 5,
		PreviousWindow = 6,
		Close = 7,
	}

	#endregion
}
