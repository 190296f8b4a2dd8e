/*
 * Gallery whose new items are created as NImageGalleryItem instances.
 */
namespace Nevron.Editors
{
	#region NImageGallery
	internal class NImageGallery : NGallery
	{
		public NImageGallery()
			:
			base("ImageGallery")
		{
		}
		protected override NGalleryItem CreateNewGalleryItem()
		{
			return new NImageGalleryItem();
		}
	}
	#endregion
}
