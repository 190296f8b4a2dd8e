using System;

namespace Nevron.UI.WinForm.Controls
{
	// Enumerations the controls use that the first commit lacks; members as the code uses them.

	/// <summary>Which part of a scroll bar a point is over, and whether it is pressed.</summary>
	public enum HitTestResult
	{
		None,
		FirstButton,
		FirstButtonPressed,
		SecondButton,
		SecondButtonPressed,
		Thumb,
		ThumbPressed,
		BeforeThumb,
		BeforeThumbPressed,
		AfterThumb,
		AfterThumbPressed
	}

	/// <summary>Which colour channel an NColorBar edits.</summary>
	public enum ColorBarMode
	{
		Red,
		Green,
		Blue,
		Custom
	}

	/// <summary>When a colour pane reports a new colour.</summary>
	public enum ColorChangeStyle
	{
		Immediate,
		OnMouseUp
	}

	/// <summary>How a command bar paints its background.</summary>
	public enum BackgroundType
	{
		ControlSpecific,
		SolidColor,
		Transparent
	}

	/// <summary>Whether a band of a panel bar is open.</summary>
	public enum BandState
	{
		Collapsed,
		Expanded
	}

	/// <summary>The border edges a band caption draws.</summary>
	[Flags]
	public enum BorderPart
	{
		None = 0,
		Top = 1,
		Bottom = 2
	}

	/// <summary>Where a tooltip is in its show cycle.</summary>
	public enum TooltipState
	{
		None,
		Show,
		Hide
	}

	/// <summary>The format of a DataGrid date and time column.</summary>
	public enum DataGridDateTimeFormat
	{
		Date,
		LongDate,
		Time,
		DateTime,
		CustomDateTime
	}

	/// <summary>How a list box draws its check marks.</summary>
	public enum CheckStyle
	{
		Standard,
		Flat
	}

	/// <summary>The mark a list box item shows.</summary>
	public enum ListMarkStyle
	{
		None,
		CheckBox
	}

	/// <summary>The colour schemes of a controls palette.</summary>
	public enum ColorScheme
	{
		WindowsDefault,
		Custom,
		Standard,
		NevronDefault,
		OriginalXP,
		LunaBlue,
		LunaOlive,
		LunaSilver,
		Office2003,
		Office2007Blue,
		Office2007Aqua,
		Arctic,
		Blue,
		Carrotine,
		Corporate,
		Desert,
		Energy,
		Exotic,
		Fancy,
		Gnome,
		Gold,
		GrayAndCitrus,
		GrayScale,
		Lake,
		Lilac,
		Longhorn,
		Ocean,
		Popcorn,
		Rosemary,
		Strawberry,
		Sunset,
		Wood
	}

	/// <summary>The state a command is in, by which a bar finds its hovered, pushed or dropped command.</summary>
	public enum CommandState
	{
		Default,
		Hovered,
		Pushed,
		DroppedDown
	}

	/// <summary>What a command shows: image, text or both.</summary>
	public enum CommandStyle
	{
		Default,
		Image,
		Text,
		ImageAndText
	}

	/// <summary>How the commands of a bar are laid out.</summary>
	public enum CommandLayout
	{
		HorizontalSingleRow,
		HorizontalWrapping,
		VerticalSingleColumn,
		VerticalWrapping,
		VerticalMaxWidth
	}

	/// <summary>What a command is: a plain command, a host of a control, a pendant (MDI) command.</summary>
	[Flags]
	public enum CommandMeaning
	{
		Normal = 1,
		ControlHost = 2,
		Pendant = 4,
		Mdi = 8,
		Caption = 16,
		Default = Normal | ControlHost,
		Arrangeable = Normal | ControlHost | Mdi,
		/// <summary>
		/// The commands a wrapping layout sets back after arranging the rest: the pendant, which
		/// places itself from its bar's dock state.
		/// </summary>
		ArrangeSupported = Pendant
	}

	/// <summary>Whether a command hosts a control.</summary>
	public enum CommandHostType
	{
		Normal,
		ControlHost
	}

	/// <summary>How much of its parent a changed command updates.</summary>
	public enum CommandUpdateType
	{
		None,
		Bounds,
		Total
	}

	/// <summary>The kind of a command context: a plain command, a combo box or a list box.</summary>
	public enum ContextType
	{
		Simple,
		ComboBox,
		ListBox
	}

	/// <summary>The ids of a frame's caption buttons, which pick the frame's image sets.</summary>
	public enum CaptionButtonID
	{
		Minimize = 8,
		Maximize = 9,
		Help = 20,
		Pin = 21,
		DocumentMenu = 22
	}
}
