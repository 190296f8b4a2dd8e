/*
 * Two xUnit checks, each under a ModalCloser: the designer is asked to save ButtonProperties only
 * once BorderOffset has changed, and an image-index list built on a list box selects the row
 * tagged with the index asked for.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.UI.WinForm.Controls.Tests
{
	// Settings of the controls that the designer keeps or a list shows as chosen.
	public class ControlsEditTests
	{
		[Fact]
		public void ButtonWithOnlyItsBorderOffsetChangedIsSaved()
		{
			using (new ModalCloser())
			using (NButton button = new NButton())
			{
				PropertyDescriptor properties = TypeDescriptor.GetProperties(button)["ButtonProperties"];
				Assert.False(properties.ShouldSerializeValue(button));

				button.ButtonProperties.BorderOffset = 2;
				Assert.True(properties.ShouldSerializeValue(button));
			}
		}

		[Fact]
		public void ImageIndexListSelectsTheRowOfTheImage()
		{
			using (new ModalCloser())
			using (ImageList images = new ImageList())
			using (NListBox provider = new NListBox())
			{
				// Three blank 16 by 16 images give the indexes 0 to 2, so index 1 lies within the
				// provider's images.
				for (int i = 0; i < 3; i++)
					images.Images.Add(new Bitmap(16, 16));
				provider.ImageList = images;
				using (NImageIndexListBox list = new NImageIndexListBox(provider))
				{
					list.SelectImageIndex(1);
					// The selected item's m_Tag holds the image index it stands for, so it must
					// equal the 1 asked for.
					Assert.Equal(1, ((NListBoxItem)list.SelectedItem).m_Tag);
				}
			}
		}
	}
}
