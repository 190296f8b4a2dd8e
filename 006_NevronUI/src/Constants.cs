/*
 * Holds the string names that NUIStyle hands, in order, to OnPropertyChanging, RecordProperty and
 * OnPropertyChanged for its style properties, plus names for text, margin and image options. Each
 * field is static readonly, so every caller shares one string instance read at run time.
 */
namespace Nevron.UI
{
	/// <summary>
	/// This class represents general constants that are widely used in the UI Controls libraries.
	/// </summary>
	public sealed class Constants
	{
		#region Constructors and Finalizer

		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public Constants()
		{
		}

		#endregion

		#region Public Static Data
		public static readonly string PropAlpha					= "Alpha";
		/// <summary>
		/// Its value differs in case from PropertyNames.PropGrayScale, so an ordinal string
		/// comparison does not match the two.
		/// </summary>
		public static readonly string PropGrayscale				= "Grayscale";
		public static readonly string PropWrapMode				= "WrapMode";
		public static readonly string PropGdiDrawTextFlags		= "GdiDrawTextFlags";
		public static readonly string PropTextRenderMode		= "TextRenderMode";
		public static readonly string PropStringFormat			= "StringFormat";
		public static readonly string PropFont					= "Font";
		public static readonly string PropColor					= "Color";
		public static readonly string PropTextOrientation		= "TextOrientation";
		/// <summary>
		/// The margin names are bare side words, and All names the four sides at once.
		/// </summary>
		public static readonly string PropTopMargin				= "Top";
		public static readonly string PropLeftMargin			= "Left";
		public static readonly string PropBottomMargin			= "Bottom";
		public static readonly string PropRightMargin			= "Right";
		public static readonly string PropAllMargins			= "All";
		/// <summary>
		/// NUIStyle uses the names from here through PropGraphicsOptions in its setters, and each
		/// setter stops without storing when OnPropertyChanging returns false.
		/// </summary>
		public static readonly string PropShape					= "Shape";
		public static readonly string PropFillStyle				= "FillStyle";
		public static readonly string PropStrokeStyle			= "StrokeStyle";
		public static readonly string PropTextStyle				= "TextStyle";
		public static readonly string PropShadowStyle			= "ShadowStyle";
		public static readonly string PropImageFiltersStyle		= "ImageFiltersStyle";
		public static readonly string PropGraphicsOptions		= "GraphicsOptions";		
		#endregion
	}
}
