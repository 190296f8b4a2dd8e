/*
 * Checks that both text paths of NTextRenderer honour a translation already set on the Graphics
 * when they draw rotated text. Each case draws into a white 200 by 200 bitmap shifted by (100,
 * 50), then counts dark pixels. Some must fall inside the 20 by 100 target rectangle moved to x
 * 100..119 and y 50..149, and none may fall outside it.
 */
using System.Drawing;
using Xunit;

namespace Nevron.UI.Tests
{
	// Where the renderers put what they draw.
	public class RenderingTests
	{
		// Vertical text follows a transform already on the graphics (e.g. a scroll offset).
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void VerticalTextFollowsTheGraphicsTransform(bool rich)
		{
			using (Bitmap bmp = new Bitmap(200, 200))
			using (Graphics g = Graphics.FromImage(bmp))
			using (Font font = new Font(FontFamily.GenericSansSerif, 10))
			{
				g.Clear(Color.White);
				g.TranslateTransform(100, 50);
				Rectangle r = new Rectangle(0, 0, 20, 100);
				if (rich)
					NTextRenderer.DrawRichText(g, r, "HELLO", new Nevron.GraphicsCore.Text.NStyle(), TextOrientation.Vertical90);
				else
					NTextRenderer.DrawTextGdiPlus(g, font, r, "HELLO", Color.Black, TextOrientation.Vertical90, new StringFormat());
				int inside = 0, outside = 0;
				for (int x = 0; x < 200; x++)
					for (int y = 0; y < 200; y++)
						if (bmp.GetPixel(x, y).R < 128)
						{
							if (x >= 100 && x < 120 && y >= 50 && y < 150) inside++; else outside++;
						}
				Assert.True(inside > 0);
				Assert.Equal(0, outside);
			}
		}
	}
}
