using System.ComponentModel;
using System.Drawing;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Base of the style preview buttons: a button that shows a preview image of the style it holds
	/// (sized by ButtonProperties.ImageSize); a new image replaces and disposes the one shown before.
	/// </summary>
	[ToolboxItem(false)]
	public class NBasePreviewButton : NButton
	{
		public NBasePreviewButton()
		{
		}

		protected void SetImage(Bitmap image)
		{
			Image old = this.Image;
			this.Image = image;
			if(old != null && old != image)
			{
				old.Dispose();
			}
		}

		protected override void Dispose(bool disposing)
		{
			if(disposing && this.Image != null)
			{
				Image image = this.Image;
				this.Image = null;
				image.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
