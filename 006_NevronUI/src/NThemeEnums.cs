namespace Nevron.UI
{
	#region Enums

	#region BlendStyle
	/// <summary>
	/// Defines supported blend styles
	/// </summary>
	public enum BlendStyle
	{
		/// <summary>
		/// Specifies styles as predefined in NThemeSupport.
		/// </summary>
		Automatic,

		/// <summary>
		/// Tells the system to draw classic borders.
		/// </summary>
		None,

		/// <summary>
		/// Tells the system to draw as Aqua.
		/// </summary>
		Aqua,

		/// <summary>
		/// Tells the system to draw as Glass.
		/// </summary>
		Glass,

		/// <summary>
		/// Tells the system to draw as Tube.
		/// </summary>
		Tube,
		Default,
		WinDef,
		Flat,
		Gradient,
		Opaque,
		Web,
		OfficeXP,
		Office2003,
		Office2007,
		Custom
	}
	#endregion

	#region ClassId
	/// <summary>
	/// Class IDs
	/// </summary>
	public enum ClassId
	{
		/// <summary>
		/// The button class
		/// </summary>
		Button,

		/// <summary>
		/// The toolbar class
		/// </summary>
		ToolStrip,

		/// <summary>
		/// The caption class
		/// </summary>
		Caption,
	}
	#endregion

	#region ButtonPartId
	/// <summary>
	/// Button Part IDs
	/// </summary>
	public enum ButtonPartId
	{
		/// <summary>
		/// Normal button           
		/// </summary>
		Button = 1,

		/// <summary>
		/// Radio button
		/// </summary>
		RadioButton,

		/// <summary>
		/// Check box
		/// </summary>
		CheckBox
	}
	#endregion

	#region CaptionPartId
	/// <summary>
	/// Caption part IDs
	/// </summary>
	public enum CaptionPartId
	{
		/// <summary>
		/// The caption background
		/// </summary>
		Caption,

		/// <summary>
		/// A text object
		/// </summary>
		ImageText,

		/// <summary>
		/// A button
		/// </summary>
		Button
	}
	#endregion

	#region CaptionStyle
	/// <summary>
	/// Style of caption
	/// </summary>
	public enum CaptionStyle
	{
		/// <summary>
		/// Standard caption.
		/// </summary>
		Standard,

		/// <summary>
		/// A header style caption.
		/// </summary>
		Header,

		/// <summary>
		/// A footer style caption.
		/// </summary>
		Footer
	}
	#endregion

	#region ButtonStateId
	/// <summary>
	/// Button State IDs
	/// </summary>	
	public enum ButtonStateId
	{
		/// <summary>
		/// normal
		/// </summary>
		Normal = 1,

		/// <summary>
		/// Hot
		/// </summary>
		Hot,

		/// <summary>
		/// Pressed
		/// </summary>
		Pressed,

		/// <summary>
		/// Disabled
		/// </summary>
		Disabled,

		/// <summary>
		/// Default
		/// </summary>
		Defaulted
	}
	#endregion

	#region CheckBoxStateId
	/// <summary>
	/// Check Box State IDs
	/// </summary>
	public enum CheckBoxStateId
	{
		/// <summary>
		/// Unchecked normal state
		/// </summary>
		UncheckedNormal = 1,

		/// <summary>
		/// Unchecked hot state
		/// </summary>
		UncheckedHot,

		/// <summary>
		/// Unchecked pressed state
		/// </summary>
		UncheckedPressed,

		/// <summary>
		/// Unchecked disabled state
		/// </summary>
		UncheckedDisabled,

		/// <summary>
		/// Checked normal state
		/// </summary>
		CheckedNormal,

		/// <summary>
		/// Checked hot state
		/// </summary>
		CheckedHot,

		/// <summary>
		/// Checked pressed state
		/// </summary>
		CheckedPressed,

		/// <summary>
		/// Checked disabled state
		/// </summary>
		CheckedDisabled,

		/// <summary>
		/// Indeterminate normal state
		/// </summary>
		IndeterminateNormal,

		/// <summary>
		/// Indeterminate hot state
		/// </summary>
		IndeterminateHot,

		/// <summary>
		/// Indeterminate pressed state
		/// </summary>
		IndeterminatePressed,

		/// <summary>
		/// Indeterminate disabled state
		/// </summary>
		IndeterminateDisabled
	}
	#endregion

	#region ColorHint
	/// <summary>
	/// This enum is used when rendering to the theme, so that it can get the
	/// appropriate colors.
	/// </summary>
	public enum ColorHint
	{
		/// <summary>
		/// Fill color
		/// </summary>
		Fill,

		/// <summary>
		/// Border color.
		/// </summary>
		Border
	}
	#endregion

	#region BorderStyle3D
	/// <summary>
	/// Specifies the border style of NUIElement
	/// </summary>
	public enum BorderStyle3D
	{
		/// <summary>
		/// Default border.
		/// </summary>
		Default,

		/// <summary>
		/// No border.
		/// </summary>
		None,

		/// <summary>
		/// Flat border
		/// </summary>
		Flat,

		/// <summary>
		/// Raised border.
		/// </summary>
		Raised,

		/// <summary>
		/// Raised inner border.
		/// </summary>
		RaisedInner,

		/// <summary>
		/// Raised outer border.
		/// </summary>
		RaisedOuter,

		/// <summary>
		/// Sunken border.
		/// </summary>
		Sunken,

		/// <summary>
		/// Sunken inner border.
		/// </summary>
		SunkenInner,

		/// <summary>
		/// Sunken outer border.
		/// </summary>
		SunkenOuter,

		/// <summary>
		/// Etched border.
		/// </summary>
		Etched,

		/// <summary>
		/// Bump border.
		/// </summary>
		Bump,

		/// <summary>
		/// Raised frame border.
		/// </summary>
		RaisedFrame,
		BoundsOuter,
		FixedSingle,
		FlatBorder,
		FlatDiagonalCornersRounded,
		FlatOuterBorder,
		FlatRounded,
		Hot,
		Inset,
		InsetHighlight,
		InsetInnerRedundant,
		InsetOuterRedundant,
		Mound,
		MoundFlat,
		NotSet,
		OuterSingleFlat,
		Outset,
		OutsetDeep,
		OutsetOuterHighlight,
		OutsetOuterRedundant,
		RaisedContour,
		Round,
		Round3D,
		Round3DFlatGray,
		Round3DGray,
		Round4,
		RoundFlatGray,
		RoundShadow,
		Shadow,
		SingleOuterRaisedInnerFlat,
		SlightOutset,
		SolidBorder,
		SunkenContour,
		ThinLoweredHiLight,
		ThinRaised
	}
	#endregion

	#region CommonGlyphs
	/// <summary>
	/// Common glyhphs
	/// </summary>
	/// <seealso cref="NGlyphRenderer"/>
	public enum CommonGlyphs
	{
		/// <summary>
		/// None.
		/// </summary>
		None,

		/// <summary>
		/// A glyph representing a closed object
		/// </summary>
		Close,

		/// <summary>
		/// A glyph representing a minimized object.
		/// </summary>
		Minimize,

		/// <summary>
		/// A glyph representing a maximized object
		/// </summary>
		Maximize,

		/// <summary>
		/// A glyph representing a restored object
		/// </summary>
		Restore,

		/// <summary>
		/// A glyph representing the "..." symbol.
		/// </summary>
		More,

		/// <summary>
		/// A pinned element pointing down.
		/// </summary>
		PinDown,

		/// <summary>
		/// A pinned element pointing left.
		/// </summary>
		PinLeft,

		/// <summary>
		/// A glyph representing a down arrow.
		/// </summary>
		Down,

		/// <summary>
		/// A glyph representing an up glyph.
		/// </summary>
		Up,

		/// <summary>
		/// A glyph representing a left glyph.
		/// </summary>
		Left,

		/// <summary>
		/// A glyph representing a right arrow.
		/// </summary>
		Right
	}
	#endregion

	#region Direction
	/// <summary>
	/// Values used to specify Direction.
	/// </summary>
	public enum Direction
	{
		/// <summary>
		/// Unspecified direction
		/// </summary>
		Unknown = 0,
		/// <summary>
		/// Left: 0x0001
		/// </summary>
		Left = 1,
		/// <summary>
		/// Right: 0x0002
		/// </summary>
		Right = 2,
		/// <summary>
		/// Top: 0x0004
		/// </summary>
		Top = 4,
		/// <summary>
		/// Bottom: 0x0008
		/// </summary>
		Bottom = 8
	}
	#endregion

	#region DropDownDirection
	/// <summary>
	/// Specifies the drop down direction.
	/// </summary>
	public enum DropDownDirection
	{
		/// <summary>
		/// The drop down direction will be determined automatically.
		/// </summary>
		Automatic,

		/// <summary>
		/// The item's left edge is aligned with the element's left edge.
		/// The items are stacked on top of each other as the user drags the mouse to the left.
		/// The selected item is displayed above the rest of the items.
		/// </summary>
		AboveLeft,

		/// <summary>
		/// The item's right edge is aligned with the element's right edge.
		/// The items are stacked on top of each other as the user drags the mouse to the right.
		/// The selected item is displayed above the rest of the items.
		/// </summary>
		AboveRight,

		/// <summary>
		/// The item's left edge is aligned with the element's left edge.
		/// The items are stacked below each other as the user drags the mouse to the right.
		/// The selected item is displayed below the rest of the items, at the bottom of the this
		/// element.
		/// </summary>
		BelowLeft,

		/// <summary>
		/// The item's right edge is aligned with the element's right edge.
		/// The items are stacked below each other as the user drags the mouse to the left.
		/// The selected item is displayed below the rest of the items, at the bottom of this
		/// element.
		/// </summary>
		BelowRight,

		/// <summary>
		/// Drop down appears to the left element's right edge.
		/// </summary>
		Left,

		/// <summary>
		/// Drop down appears to the right element's left edge.
		/// </summary>
		Right
	}
	#endregion

	#region BoundsChangedMask
	/// <summary>
	/// Enumeration used to specify bounds change.
	/// </summary>
	public enum BoundsChangedMask
	{
		/// <summary>
		/// None changed.
		/// </summary>
		None	= 0,

		/// <summary>
		/// The top has ben changed.
		/// </summary>
		Top		= 1,

		/// <summary>
		/// The left has been changed.
		/// </summary>
		Left	= 2,

		/// <summary>
		/// Width has been changed.
		/// </summary>
		Width	= 4,

		/// <summary>
		/// Height has ben changed.
		/// </summary>
		Height	= 8
	}
	#endregion
	#endregion
}
