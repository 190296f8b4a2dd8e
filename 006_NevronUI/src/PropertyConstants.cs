/*
 * Holds the integer ids for element properties. The ids serve as keys into an element's property
 * storage, as when an item container sets AutoPaintImage and AutoPaintText through
 * m_Properties.SetValue. They are also the ids sent with property-changed notifications, such as
 * ContentAlign, DefaultItemSize and DefaultItemStyle. The ids are split into consecutive blocks,
 * each bracketed by a Start and an End marker, so a range check places an id in its group. The
 * class is sealed with a private constructor, so it is never instantiated and only its constants
 * are used.
 */
using System;
using System.ComponentModel;

namespace Nevron.UI
{
	/// <summary>
	/// PropertyConstants contains a list of all properties used by this library.
	/// They are the same as NotifyProperty* constants of all classes.
	/// </summary>
	public sealed class PropertyConstants
	{
		#region Storage Constants

		/// <summary>
		/// Storage ids run from 1 upward inside the 0 to 1000 block. The leading zeros in 01 to 09
		/// do not make octal literals, since C# has none, so 08 and 09 are plain eight and nine.
		/// </summary>
		public const int PropertyStorageStart	= 0;
		public const int Rtl					= 01;
		public const int FocusCues				= 02;
		public const int Enabled				= 03;
		public const int Image					= 04;
		public const int ImageList				= 05;
		public const int ImageIndex				= 06;
		public const int ImageSize				= 07;
		public const int ImageSourceRect		= 08;
		public const int ItemStyle				= 09;
		public const int ImageAlpha				= 10;
		public const int ImageGrayScale			= 11;
		public const int ImageWrapMode			= 12;
		public const int Text					= 13;
		public const int ImageAlign				= 14;
		public const int TextAlign				= 15;
		public const int ImageTextRelation		= 16;
		public const int TextOrientation		= 17;
		public const int Font					= 18;
		public const int GdiTextFormat			= 19;
		public const int GdiPlusTextFormat		= 20;
		public const int TextRenderMode			= 21;
		public const int ContentAlign			= 22;
		public const int ImageTextSpacing		= 23;
		public const int TooltipText			= 24;
		public const int DropDownDirection		= 25;
		public const int ShowArrow				= 26;
		public const int ArrowWidth				= 27;
		public const int ArrowPadding			= 28;
		public const int ActionButton			= 29;
		public const int OverflowVisibility		= 30;
		public const int TreatAsOneEntity		= 31;
		public const int ForeColor				= 32;
		public const int MinimumTextSize		= 33;
		public const int AutoPaintImage			= 34;
		public const int AutoPaintText			= 35;
		public const int ParagraphAlign			= 36;
		public const int Name					= 37;
		public const int BackColor				= 38;
		public const int TextRenderingHint		= 39;
		public const int ImageSizeMode			= 40;
		/// <summary>
		/// Each later block starts one past the previous End and ends exactly 1000 above its own
		/// Start, e.g. BoundableElementStart is 1001 and BoundableElementEnd is 2001. A new id must
		/// sit strictly between its block's markers and must not reuse a number already taken.
		/// </summary>
		public const int PropertyStorageEnd		= 1000;

		#endregion

		#region Bounds Constants

		public const int BoundableElementStart	= 1001;
		public const int Bounds					= 1002;
		public const int Location				= 1003;
		public const int Size					= 1004;
		public const int MinimumSize			= 1005;
		public const int MaximumSize			= 1006;
		public const int Top					= 1007;
		public const int Left					= 1008;
		public const int Bottom					= 1009;
		public const int Right					= 1010;
		public const int Width					= 1011;
		public const int Height					= 1012;
		public const int AutoSizeMask			= 1013;
		public const int ProposedBounds			= 1014;
		public const int BoundableElementEnd	= 2001;

		#endregion

		#region Visual Element Constants

		public const int VisualElementStart	= 2002;
		public const int Style				= 2003;
		public const int Visible			= 2004;
		public const int VisualElementEnd	= 3002;

		#endregion

		#region Mouse Element Constants

		public const int MouseInputElementStart	= 3003;
		public const int Cursor					= 3004;
		public const int MouseInputElementEnd  	= 4003;

		#endregion

		#region Tool Item Container Constants

		/// <summary>
		/// DefaultItemSize and DefaultItemStyle are the ids a tool item container reports after its
		/// ItemSize and DefaultItemStyle setters commit a new value.
		/// </summary>
		public const int ToolItemContainerStart		= 4004;
		public const int DefaultItemSize			= 4005;
		public const int DefaultItemStyle			= 4006;
		public const int DefaultDropDownDirection	= 4007;
		public const int ToolItemContainerEnd		= 5004;

		#endregion

		#region Range Element Constants

		public const int RangeElementStart	= 5005;
		public const int Minimum			= 5006;
		public const int Maximum			= 5007;
		public const int SmallChange		= 5008;
		public const int LargeChange		= 5009;
		public const int Value				= 5010;
		/// <summary>
		/// This constant shares its name with the Orientation enum, so inside this class the bare
		/// name Orientation refers to the constant, not the type.
		/// </summary>
		public const int Orientation		= 5011;
		public const int RangeElementEnd	= 6005;

		#endregion

		#region Scroll Bar Element Constants

		public const int ScrollBarElementStart	= 6006;
		public const int ButtonWidth			= 6007;
		public const int ButtonHeight			= 6008;
		public const int ScrollBarElementEnd	= 7006;

		#endregion

		#region Track Bar Element Constants

		public const int TrackBarElementStart	= 7007;
		public const int ThumbSize				= 7008;
		public const int TickStyle				= 7009;
		public const int ThumbStyle				= 7010;
		public const int TickHeight				= 7011;
		public const int TickFrequency			= 7012;
		public const int ShaftStyle				= 7013;
		public const int TrackBarElementEnd		= 8007;

		#endregion

		#region Caption Element Constants

		/// <summary>
		/// CaptionElementEnd, 9008, is the highest id declared, so a new group would start at 9009
		/// and end at 10009.
		/// </summary>
		public const int CaptionElementStart	= 8008;
		public const int ButtonsAlign			= 8009;
		public const int CaptionElementEnd		= 9008;

		#endregion

		#region Constructor

		/// <summary>
		/// Private constructor to prohibit construction
		/// </summary>
		private PropertyConstants()
		{
		}

		#endregion
	}
}
