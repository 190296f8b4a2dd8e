using System;
using System.ComponentModel;
using System.Drawing;

namespace Nevron.UI
{
	#region ImageAnimationFlags
	/// <summary>
	/// Flags for the above animation effects
	/// </summary>
	public enum ImageAnimationFlags
	{
		/// <summary>
		/// No flag specified.
		/// </summary>
		None = 0x0000,
		/// <summary>
		/// Hide the image.
		/// </summary>
		Hide = 0x0001,
		/// <summary>
		/// Animate fading effect
		/// </summary>
		Fade = 0x0002,
		/// <summary>
		/// Animate the slide effect.
		/// </summary>
		Slide = 0x0004,
		/// <summary>
		/// Animate scroll effect.
		/// </summary>
		Scroll = 0x0008,
		/// <summary>
		/// Animate fading effect for hide.
		/// </summary>
		FadeOut = ImageAnimationFlags.Fade | ImageAnimationFlags.Hide,
		/// <summary>
		/// Animate slide effect for hide.
		/// </summary>
		SlideOut = ImageAnimationFlags.Slide | ImageAnimationFlags.Hide
	}
	#endregion
	
	#region ImageSegment
	/// <summary>
	/// Segments that an image is divided into.
	/// </summary>
	public enum ImageSegment
	{
		// Left part of the frame
		Left        = 0x0001, 
		// Top-left corner
		TopLeft     = 0x0002,
		// Top part of the frame
		Top			= 0x0004,
		// Top-right corner
		TopRight    = 0x0008,
		// Right part of the frame
		Right       = 0x0010,
		// Bottom-right corner
		BottomRight = 0x0020,
		// Bottom part of the frame
		Bottom		= 0x0040,
		// Bottom-left corner
		BottomLeft  = 0x0080,
		// Inner part of the image
		Inner       = 0x0100,
		/// <summary>
		/// This combines all nine segment bits, giving 0x01FF. Without [Flags], use &amp; to test a
		/// single segment.
		/// </summary>
		All = Left | TopLeft | Top | TopRight | Right | BottomRight | Bottom | BottomLeft | Inner
	}
	#endregion

	#region ImageSizeMode
	/// <summary>
	/// Flags for specifying how an Image will be scaled.
	/// </summary>
	public enum ImageSizeMode
	{
		/// <summary>
		/// Image is centered vertically and horizontally, but not strectched.
		/// </summary>
		None = 0,
		/// <summary>
		/// The image is stretched.
		/// </summary>
		Stretch = 1,
		/// <summary>
		/// The image is tiled in its actual size.
		/// </summary>
		Tile = 2,
		/// <summary>
		/// The image is tiled in its actual size and flipped horizontally.
		/// </summary>
		TileFlipX = 3,
		/// <summary>
		/// The image is tiled in its actual size and flipped horizontally and vertically.
		/// </summary>
		TileFlipXY = 4,
		/// <summary>
		/// The image is tiled in its actual size and flipped vertically.
		/// </summary>
		TileFlipY = 5,
		/// <summary>
		/// The size mode is not set locally and is taken from the property source.
		/// </summary>
		Automatic = 6
	}
	#endregion

	#region ImageTextRelation
	/// <summary>
	/// Specifies how image and text are aligned in relation to each other.
	/// </summary>
	public enum ImageTextRelation
	{
		/// <summary>
		/// No relation. Image will take all the space if any.
		/// </summary>
		None = 0,
		/// <summary>
		/// Let the system calculate the best relation. This nearly always 
		/// means ImageBeforeText.
		/// </summary>
		Automatic = 0x001,
		/// <summary>
		/// Image is positioned before the text.
		/// </summary>
		ImageBeforeText = 0x002,
		/// <summary>
		/// Image is positioned above the text.
		/// </summary>
		ImageAboveText = 0x003,
		/// <summary>
		/// Image is positioned after the text.
		/// </summary>
		TextBeforeImage = 0x004,
		/// <summary>
		/// Image is positioned below the text.
		/// </summary>
		TextAboveImage = 0x005,
	}
	#endregion

	#region ItemLayout
	/// <summary>
	/// Specifies how the item container will acommodate each of the items that are added to it.
	/// </summary>
	public enum ItemLayout
	{
		/// <summary>
		/// All items will be laid out from left-to-right or right-to-left
		/// depending on the container's RightToLeft property, using the default
		/// item size.
		/// </summary>
		HorizontalStack,
		/// <summary>
		/// All items will be laid out starting from the upper left corner of the strip 
		/// margin, proceeding from left to 
		/// right or right to left depending on the container's 
		/// RightToLeft property and then down, using the default item size. 
		/// If an item is to appear only partially in the 
		/// strip margin, the item is moved down to the next row
		/// within the strip margin. The next item is placed at 
		/// the top of the strip margin to the left or the right 
		/// of the last item, depending on the value of the 
		/// RightToLeft property.
		/// </summary>
		HorizontalFlow,
		/// <summary>
		/// All items are laid out down the length of a vertically oriented strip,
		/// using the default item size.
		/// </summary>
		VerticalStack,
		/// <summary>
		/// All items will be laid out starting from the upper left hand corner of the strip margin, proceeding down 
		/// and then from left to right or right to left depending on the container's 
		/// RightToLeft property, using the default width or height of the items.
		/// If an item is to appear only partially over the 
		/// edge of a strip, the item is moved to the left or 
		/// right to the next column, depending on the value of 
		/// the strip's RightToLeft property. The item is placed 
		/// starting at the top of the strip.
		/// </summary>
		VerticalFlow,
		/// <summary>
		/// All items will be laid out starting from the upper left hand corner of the strip  margin, proceeding down. 
		/// The width of the items will stretch and be equal to the maximal width 
		/// of items in the strip. This layout is usefull for drop
		/// down window items.
		/// </summary>
		VerticalMaxWidth,
	}
	#endregion

	#region ItemState
   /// <summary>
    /// Specifies the item state.
    /// </summary>
	public enum ItemState
	{
        /// <summary>
        /// The element is normal.
        /// </summary>
		Normal = 0x0000,
        /// <summary>
        /// The element is hot.
        /// </summary>
		Hot = 0x0001,
        /// <summary>
        /// The element is pressed.
        /// </summary>
		Pressed = 0x0002,
        /// <summary>
        /// The element is disabled.
        /// </summary>
		Disabled = 0x0003,
        /// <summary>
        /// The element is before drop
        /// </summary>
		BeforeDrop = 0x0004,
        /// <summary>
        /// The element is dropped down.
        /// </summary>
		DroppedDown = 0x0005,
        /// <summary>
        /// The element is selected a frame with another color around the item is displayed.
        /// This is an optional state and not every item should be in this state.
        /// </summary>
		Selected    = 0x0006,
	}
	#endregion

	#region ItemStyle
	/// <summary>
	/// Specifies wheter the item will display an image or/and text.
	/// </summary>
	public enum ItemStyle
	{
		/// <summary>
		/// Default defers to the container. Image and Text are bits, so ImageAndText is 0x0003.
		/// </summary>
		Default		= 0x0000,
		/// <summary>
		/// This bit can be tested with &amp;.
		/// </summary>
		Image		= 0x0001,
		/// <summary>
		/// This bit can be tested with &amp;.
		/// </summary>
		Text		= 0x0002,
		/// <summary>
		/// This equals 0x0003, so setting either bit alone drops the other.
		/// </summary>
		ImageAndText = (Image | Text),
	}
	#endregion

	#region NHookMask
	/// <summary>
	/// Specifies the hook procedures that are installed or removed by the hook manager.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum NHookMask
	{
		/// <summary>
		/// Each mask bit matches one INMessageFilter callback, and masks may be combined for
		/// install or removal.
		/// </summary>
		None = 0x0000,
		/// <summary>
		/// This bit selects OnCallWndProcEvent.
		/// </summary>
		CallWndProc = 0x0001,
		/// <summary>
		/// This bit selects OnCallWndProcRetEvent.
		/// </summary>
		CallWndProcRet = 0x0002,
		/// <summary>
		/// This bit selects OnGetMessageEvent.
		/// </summary>
		GetMessage = 0x0004,
		/// <summary>
		/// This bit selects OnKeyboardEvent.
		/// </summary>
		Keyboard = 0x0008,
		/// <summary>
		/// This bit selects OnLowLevelKeyboardEvent.
		/// </summary>
		LowLevelKeyboard = 0x0010,
		/// <summary>
		/// This bit selects OnMouseEvent.
		/// </summary>
		Mouse = 0x0020,
		/// <summary>
		/// This bit selects OnLowLevelMouseEvent.
		/// </summary>
		LowLevelMouse = 0x0040,
		/// <summary>
		/// This bit selects OnMessageFilterEvent.
		/// </summary>
		MessageFilter = 0x0080,
		/// <summary>
		/// This bit selects OnSystemMessageFilterEvent.
		/// </summary>
		SystemMessageFilter = 0x0100,
		/// <summary>
		/// This bit selects OnShellEvent.
		/// </summary>
		Shell = 0x0200,
	}
	#endregion

	#region NStyleEntry
	/// <summary>
	/// The values are explicit and run from 0 to 7 with no gaps, so a slot can be chosen by index.
	/// Keep them contiguous.
	/// </summary>
	internal enum NStyleEntry
	{
		/// <summary>
		/// This is the first entry, with value 0.
		/// </summary>
		FillStyle = 0,
		StrokeStyle = 1,
		TextStyle = 2,
		ShadowStyle = 3,
		ImageFiltersStyle = 4,
		ColorTable = 5,
		Shape = 6,
		/// <summary>
		/// This is the last entry, with value 7, so there are eight entries in all.
		/// </summary>
		GraphicsOptions = 7,
	}
	#endregion

	#region OverflowVisibility
	/// <summary>
	/// AsNeeded is 0, so it is the default.
	/// </summary>
	public enum OverflowVisibility
	{
		/// <summary>
		/// The drop-down menu is visible when the ToolbarStrip is overflowing and hidden when the
		/// ToolbarStrip is large enough to display all of its items.
		/// </summary>
		AsNeeded = 0x0000,
		/// <summary>
		/// The drop-down menu is always visible.
		/// </summary>
		Always = 0x0001,
		/// <summary>
		/// The drop-down menu is never visible.
		/// </summary>
		Never = 0x0002,
	}
	#endregion

	#region RadioButtonStateId
	/// <summary>
	/// These values start at 1, so a default-initialised field holds no named member.
	/// </summary>
	public enum RadioButtonStateId
	{
		/// <summary>
		/// The four unchecked states are 1 to 4.
		/// </summary>
		UncheckedNormal	 = 1,		// RBS_UNCHECKEDNORMAL
		UncheckedHot     = 2,		// RBS_UNCHECKEDHOT
		UncheckedPressed = 3,		// RBS_UNCHECKEDPRESSED
		UncheckedDisabled= 4,		// RBS_UNCHECKEDDISABLED
		/// <summary>
		/// The checked states are 5 to 8, which is the unchecked value plus 4.
		/// </summary>
		CheckedNormal    = 5,		// RBS_CHECKEDNORMAL
		CheckedHot       = 6,		// RBS_CHECKEDHOT
		CheckedPressed   = 7,		// RBS_CHECKEDPRESSED
		CheckedDisabled  = 8,		// RBS_CHECKEDDISABLED
	}
	#endregion

	#region RoundingEdges
	/// <summary>
	/// [Flags] lets corners combine. For example, TopLeft | TopRight gives 0x0003.
	/// </summary>
	[Flags]
	public enum RoundingEdges
	{
		/// <summary>
		/// None means no rounded corners.
		/// </summary>
		None		   = 0x0000,
		[NFlagsEnumFlag]
		TopLeft        = 0x0001,
		[NFlagsEnumFlag]
		TopRight       = 0x0002,
		[NFlagsEnumFlag]
		BottomLeft     = 0x0004,
		[NFlagsEnumFlag]
		BottomRight    = 0x0008,
		/// <summary>
		/// All is 0x000F, which is every corner bit.
		/// </summary>
		All = TopLeft | TopRight | BottomLeft | BottomRight
	}
	#endregion

	#region ShaftStyle
	/// <summary>
	/// Determines the look of the shaft relative to the thumb.
	/// </summary>
	public enum ShaftStyle
	{
		/// <summary>
		/// Allows the theme to specify the shaft style. Visually a 1-pixel line on each side of the thumb.
		/// </summary>
		Default	    = 0x0000,
		/// <summary>
		/// Shaft is a 1-pixel-wide line.
		/// </summary>
		Line1PX		= 0x0001,
		/// <summary>
		/// Shaft is a 2-pixel-wide line. This entry is used with Office XP and later themes.
		/// </summary>
		Line2PX		= 0x0002,
		/// <summary>
		/// Shaft is a 4-pixel-wide line. This entry is used with Office XP and later themes.
		/// </summary>
		Line4PX		= 0x0003,
		Both,
		Flat3D,
		Sunken3D
	}
	#endregion

	#region TextOrientation
	/// <summary>
	/// Automatic is 0 and is the default, so the orientation is left to the renderer.
	/// </summary>
	public enum TextOrientation
	{
		/// <summary>
		/// This is the default when nothing is set.
		/// </summary>
		Automatic = 0x0000,
		/// <summary>
		/// Text is drawn horizontally - all GDI family compability.
		/// </summary>
		Horizontal = 0x0001,
		/// <summary>
		/// Text is drawn vertically, turned 90 degrees clockwise. - not GDI family compatility.
		/// </summary>
		Vertical90 = 0x0002,
		/// <summary>
		/// Text is drawn vertically, turned 270 degrees clockwise. - not GDI family compatility.
		/// </summary>
		Vertical270 = 0x0003,
		StackedHorizontal
	}
	#endregion

	#region TextRenderMode
	/// <summary>
	/// Gdi is 0, so it is the default render mode.
	/// </summary>
	public enum TextRenderMode
	{
		/// <summary>
		/// This is the default, with value 0.
		/// </summary>
		Gdi		     = 0x0000,
		/// <summary>
		/// This mode uses GDI+.
		/// </summary>
		GdiPlus		 = 0x0001,
		/// <summary>
		/// This mode uses the Nevron device renderer.
		/// </summary>
		NevronDevice = 0x0002,
		ClipText,
		/// <summary>
		/// Rich text, as a rich text label presents it: drawn and measured like NevronDevice.
		/// </summary>
		Present
	}
	#endregion

	#region ThumbStyle
	/// <summary>
	/// Determines how the thumb is sized.
	/// </summary>
	public enum ThumbStyle
	{
		/// <summary>
		/// The thumb's shape follows the ticks: pointed toward ticks on one side, a rectangle
		/// with ticks on both sides or none.
		/// </summary>
		TickDependent = 0x0000, // TBP_THUMBTIC
	}
	#endregion

	#region ToolStripButtonStateId
	/// <summary>
	/// These values are sequential states, not flags, so checked and hot states have their own
	/// members.
	/// </summary>
	public enum ToolStripButtonStateId
	{
		/// <summary>
		/// This is the default, with value 0.
		/// </summary>
		Normal   = 0x0000,
		Hot		 = 0x0001,
		Pressed  = 0x0002,
		Checked	 = 0x0003,
		/// <summary>
		/// This is a distinct value, not Hot | Checked.
		/// </summary>
		HotChecked = 0x0004,
		/// <summary>
		/// Disabled is 5.
		/// </summary>
		Disabled = 0x0005
	}
	#endregion

	#region ToolStripDockStateId
	/// <summary>
	/// This has a single state, so every value is Normal.
	/// </summary>
	public enum ToolStripDockStateId
	{
		/// <summary>
		/// This is the only member.
		/// </summary>
		Normal = 0
	}
	#endregion

	#region ToolStripDropDownStateId
	/// <summary>
	/// Normal is 0 and is the default.
	/// </summary>
	public enum ToolStripDropDownStateId
	{
		Normal = 0,
		Hot = 0x0001,
		HotBeforeDrop = 0x0002,
		/// <summary>
		/// Dropped is 3.
		/// </summary>
		Dropped = 0x0003,
		Disabled = 0x0004
	}
	#endregion

	#region ToolStripGripperStateId
	/// <summary>
	/// This has a single state, so every value is Normal.
	/// </summary>
	public enum ToolStripGripperStateId
	{
		/// <summary>
		/// This is the only member.
		/// </summary>
		Normal = 0
	}
	#endregion

	#region ToolStripOverflowStateId
	/// <summary>
	/// The values are implicit: Normal 0, Hot 1, Dropped 2.
	/// </summary>
	public enum ToolStripOverflowStateId
	{
		/// <summary>
		/// This is the default, with value 0.
		/// </summary>
		Normal = 0,
		Hot,
		Dropped
	}
	#endregion

	#region ToolStripPartId
	/// <summary>
	/// The values are implicit, counting from Strip = 0. Inserting a member shifts every later
	/// value.
	/// </summary>
	public enum ToolStripPartId
	{
		/// <summary>
		/// Strip is 0.
		/// </summary>
		Strip = 0,
		StripVert,
		Dock,
		Button,
		DropDown,
		SplitButton,
		SplitButtonDropDown,
		Separator,
		Overflow,
		OverflowVert,
		Gripper,
		/// <summary>
		/// GripperVert is the last member, with value 11.
		/// </summary>
		GripperVert
	}
	#endregion

	#region ToolStripSeparatorStateId
	/// <summary>
	/// This has a single state, so every value is Normal.
	/// </summary>
	public enum ToolStripSeparatorStateId
	{
		/// <summary>
		/// This is the only member.
		/// </summary>
		Normal = 0
	}
	#endregion

	#region ToolStripSplitButtonStateId
	/// <summary>
	/// The values are implicit, running from Normal = 0 to Dropped = 6.
	/// </summary>
	public enum ToolStripSplitButtonStateId
	{
		/// <summary>
		/// This is the default, with value 0.
		/// </summary>
		Normal,
		Hot,
		Pressed,
		Checked,
		HotChecked,
		Disabled,
		/// <summary>
		/// Dropped is 6.
		/// </summary>
		Dropped
	}
	#endregion

	#region ToolStripStateId
	/// <summary>
	/// This has a single state, so every value is Normal.
	/// </summary>
	public enum ToolStripStateId
	{
		/// <summary>
		/// This is the only member, with value 0.
		/// </summary>
		Normal
	}
	#endregion

	#region TrackElementMouseHitCode
	/// <summary>
	/// Specifies a mouse hit code for the track element. Currently used by the
	/// integraded scrollbar control.
	/// </summary>
	public enum TrackElementMouseHitCode
	{
		/// <summary>
		/// Mouse is not hitting any of the track element parts.
		/// </summary>
		Nowhere = 0x0000,
		
		/// <summary>
		/// Mouse is hitting the track element shaft before the thumb.
		/// </summary>
		ShaftBeforeThumb = 0x0001,
		
		/// <summary>
		/// Mouse is hitting the track element thumb.
		/// </summary>
		Thumb = 0x0002,
		
		/// <summary>
		/// Mouse is hitting the track element shaft after the thumb.
		/// </summary>
		ShaftAfterThumb = 0x0003,
	}
	#endregion

	#region ValueUpdateCode
	/// <summary>
	/// Specifies the reason A solid value update event is raised.
	/// </summary>
	public enum ValueUpdateCode
	{
		/// <summary>
		/// No reason specified.
		/// </summary>
		None = 0x0000,
		/// <summary>
		/// Indetermined.
		/// </summary>
		Indeterminate = 0x0001,
		/// <summary>
		/// The thumb has been moved by the mouse.
		/// </summary>
		MouseMove = 0x0002,
		/// <summary>
		/// The thumb has been moved programmatically.
		/// </summary>
		User = 0x0003,
		/// <summary>
		/// The thumb has been moved "left" due to pressing the "left arrow!".
		/// </summary>
		SmallChangeDecrement = 0x0004,
		/// <summary>
		/// The thumb has been moved "right" due to pressing the "right arrow!".
		/// </summary>
		SmallChangeIncrement = 0x0005,
		/// <summary>
		/// The thumb has been moved "left" due to pressing the "Pgup!".
		/// </summary>
		LargeChangeDecrement = 0x0006,
		/// <summary>
		/// The thumb has been moved "right" due to pressing the "Pgdn!".
		/// </summary>
		LargeChangeIncrement = 0x0007,
		Value
	}
	#endregion
}
