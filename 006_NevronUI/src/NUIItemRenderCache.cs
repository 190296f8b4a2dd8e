using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NUIItemRenderCache.
	/// </summary>
	public struct NUIItemRenderCache
	{
		#region Fields

		/// <summary>
		/// Bounds of the text
		/// </summary>
		public Rectangle TextBounds;
		/// <summary>
		/// Available bounds of the text
		/// </summary>
		public Rectangle AvailableTextBounds;
		/// <summary>
		/// Bounds of the image
		/// </summary>
		public Rectangle ImageBounds;
		/// <summary>
		/// Client rect available to this element
		/// </summary>
		public Rectangle DisplayRectangle;
		/// <summary>
		/// Size of the image
		/// </summary>
		public Size ImageSize;
		/// <summary>
		/// Size of the text
		/// </summary>
		public Size TextSize;
		/// <summary>
		/// Prefered size of the text
		/// </summary>
		public Size PrefferedTextSize;
		/// <summary>
		/// Image
		/// </summary>
		public Image Image;
		/// <summary>
		/// Font
		/// </summary>
		public Font Font;
		/// <summary>
		/// NGdiTextFormat
		/// </summary>
		public NGdiTextFormat GdiTextFormat;
		/// <summary>
		/// NGdiPlusTextFormat
		/// </summary>
		public NGdiPlusTextFormat GdiPlusTextFormat;
		/// <summary>
		/// Text
		/// </summary>
		public string Text;

		#endregion

		#region Public Methods

		/// <summary>
		/// Resets the caches state
		/// </summary>
		public void Reset()
		{
			// Only the reference fields are cleared. The cached rectangles, sizes and text formats
			// keep their old values until they are recomputed.
			Image = null;
			Font = null;
			Text = null;
		}

		#endregion
	}
}
