			
/*
 * Supplies the names passed with property-change notifications: NContentInfo.Align and Visible,
 * NTextInfo.Text and NUIStyle.ColorTable each hand the same name to OnPropertyChanging,
 * RecordProperty and OnPropertyChanged, in that order. Several values repeat those in Constants,
 * such as Font, Alpha, WrapMode, TextOrientation and TextRenderMode, so a handler that compares
 * names by value cannot tell which class a name came from.
 */
namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// This class contains the names of the properties.
	/// </summary>
	// ----------------------------------------------------------------------
	public sealed class PropertyNames
	{
		#region Constructors and Finalizer

		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public PropertyNames()
		{
		}

		#endregion

		#region Public Static Data

		public static readonly string PropImage						= "Image";
		public static readonly string PropImageList					= "ImageList";
		public static readonly string PropImageIndex				= "ImageIndex";
		public static readonly string PropImageSize					= "ImageSize";
		/// <summary>
		/// Names the item setting that NUIItemLayout.Update uses as a floor on the measured text
		/// width and height before cutting them down to the available text bounds. For example, a
		/// 20x10 measure with a 40x12 minimum in a 30x50 area gives 30x12.
		/// </summary>
		public static readonly string PropMinimumTextSize			= "MinimumTextSize";
		public static readonly string PropSourceRect				= "SourceRect";
		public static readonly string PropMinimum					= "Minimum";
		public static readonly string PropMaximum					= "Maximum";
		public static readonly string PropSmallChange				= "SmallChange";
		public static readonly string PropLargeChange				= "LargeChange";
		public static readonly string PropValue						= "Value";
		public static readonly string PropOrientation				= "Orientation";
		public static readonly string PropButtonWidth				= "ButtonWidth";
		public static readonly string PropButtonHeight				= "ButtonHeight";
		/// <summary>
		/// NTextInfo.Text uses this name. Its setter returns before notifying when the new string
		/// equals the current one, so equal text raises no change under this name.
		/// </summary>
		public static readonly string PropText						= "Text";
		public static readonly string PropAlign						= "Align";
		public static readonly string PropFont						= "Font";
		public static readonly string PropForeColor					= "ForeColor";
		public static readonly string PropBackColor					= "BackColor";
		public static readonly string PropRelation					= "Relation";
		public static readonly string PropSpacing					= "Spacing";
		/// <summary>
		/// This value differs in case from Constants.PropGrayscale, so an ordinal comparison does
		/// not match the two.
		/// </summary>
		public static readonly string PropGrayScale					= "GrayScale";
		public static readonly string PropGrayScaleIntensity		= "GrayScaleIntensity";
		public static readonly string PropAlpha						= "Alpha";
		public static readonly string PropWrapMode					= "WrapMode";
		public static readonly string PropEnabled					= "Enabled";
		public static readonly string PropAutoSizeMask				= "AutoSizeMask";
		public static readonly string PropBounds					= "Bounds";
		public static readonly string PropHeight					= "Height";
		public static readonly string PropLeft						= "Left";
		public static readonly string PropLocation					= "Location";
		public static readonly string PropMaximumSize				= "MaximumSize";
		public static readonly string PropMinimumSize				= "MinimumSize";
		/// <summary>
		/// The spelling matches the PrefferedSize property that NSeparatorItem.MinimumSize returns.
		/// </summary>
		public static readonly string PropPrefferedSize				= "PrefferedSize";
		public static readonly string PropSize						= "Size";
		public static readonly string PropTop						= "Top";
		public static readonly string PropWidth						= "Width";
		public static readonly string PropRightToLeft				= "RightToLeft";
		public static readonly string PropProposedBounds			= "ProposedBounds";
		public static readonly string PropComposeTheme				= "ComposeTheme";
		public static readonly string PropPartStateInfo				= "PartStateInfo";
		public static readonly string PropRenderer					= "Renderer";
		public static readonly string PropStyle						= "Style";
		public static readonly string PropTheme						= "Theme";
		/// <summary>
		/// NContentInfo.Visible uses this name. While that flag is false, NTextInfo.CurrentText
		/// returns null instead of the stored text.
		/// </summary>
		public static readonly string PropVisible					= "Visible";
		public static readonly string PropAllowFocus					= "AllowFocus";
		public static readonly string PropKeyboardInputEnabled		= "KeyboardInputEnabled";
		public static readonly string PropUseMnemonic				= "UseMnemonic";
		public static readonly string PropFocusCues					= "FocusCues";
		public static readonly string PropAllowCapture				= "AllowCapture";
		public static readonly string PropActionButton				= "ActionButton";
		public static readonly string PropMouseInputEnabled			= "MouseInputEnabled";
		public static readonly string PropCursor						= "Cursor";
		/// <summary>
		/// Holds the same value as PropGlyphStyle, so a notification under either field carries the
		/// identical name.
		/// </summary>
		public static readonly string PropItemStyle					= "GlyphStyle";
		public static readonly string PropImageAlign					= "ImageAlign";
		public static readonly string PropTextAlign					= "TextAlign";
		public static readonly string PropTextOrientation			= "TextOrientation";
		public static readonly string PropImageTextRelation			= "ImageTextRelation";
		public static readonly string PropGdiTextFormat				= "GdiTextFormat";
		public static readonly string PropGdiPlusTextFormat			= "GdiPlusTextFormat";
		public static readonly string PropTextRenderMode				= "TextRenderMode";
		public static readonly string PropContentAlign				= "ContentAlign";
		/// <summary>
		/// NUIItemLayout.Update uses a spacing of zero for the combined content when either the
		/// text or the image size is empty. GetAvailableTextBounds drops the spacing only when the
		/// image size is empty.
		/// </summary>
		public static readonly string PropImageTextSpacing			= "ImageTextSpacing";
		public static readonly string PropTooltipText				= "TooltipText";
		public static readonly string PropOverflowVisibility			= "OverflowVisibility";	
		/// <summary>
		/// NUIItemLayout.Update forces this setting to false for ImageTextRelation.None. In that
		/// case image and text are placed by their own alignments instead of inside the combined
		/// bounds.
		/// </summary>
		public static readonly string PropTreatAsOneEntity			= "TreatAsOneEntity";
		public static readonly string PropAutoPaintImage				= "AutoPaintImage";
		public static readonly string PropAutoPaintText				= "AutoPaintText";
		public static readonly string PropDropDownDirection			= "DropDownDirection";
		public static readonly string PropShowArrow					= "ShowArrow";
		public static readonly string PropArrowWidth					= "ArrowWidth";
		public static readonly string PropArrowPadding				= "ArrowPadding";
		public static readonly string PropDefaultItemStyle			= "DefaultItemStyle";
		public static readonly string PropDefaultDropDownDirection	= "DefaultDropDownDirection";
		/// <summary>
		/// Its value lacks the Default prefix that the field name and the two names above it carry.
		/// </summary>
		public static readonly string PropDefaultItemSize			= "ItemSize";
		public static readonly string PropGlyphStyle					= "GlyphStyle";
		public static readonly string PropName						= "Name";
		/// <summary>
		/// NUIStyle.ColorTable uses this name. It is the one NUIStyle setter that takes its name
		/// from here rather than from Constants, and its value sits in storage slot 5.
		/// </summary>
		public static readonly string PropColorTable					= "ColorTable";
		public static readonly string PropButtonsAlign				= "ButtonsAlign";
		public static readonly string PropParagraphAlign				= "ParagraphAlign";
		public static readonly string PropTextRenderingHint			= "TextRenderingHint";
		public static readonly string PropImageSizeMode				= "ImageSizeMode";
		public static readonly string PropThumbSize					= "ThumbSize";
		public static readonly string PropThumbStyle					= "ThumbStyle";
		public static readonly string PropShaftStyle					= "ShaftStyle";
		public static readonly string PropTickStyle					= "TickStyle";
		public static readonly string PropTickFrequency				= "TickFrequency";
		/// <summary>
		/// Like every field here, this is static readonly rather than const. Other assemblies
		/// therefore read the current value at run time instead of copying it when they are
		/// compiled.
		/// </summary>
		public static readonly string PropTickHeight					= "TickHeight";
		#endregion
	}
}
