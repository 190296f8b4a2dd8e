using System;
using System.Drawing;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.UI.WinForm.Controls.Tests
{
	// The rules of the helpers that are in the build so far (the controls themselves wait for the
	// rest of the library, see the README).
	public class HelperRulesTests
	{
		[Fact]
		public void FontStringRoundTripKeepsNameSizeStyleAndUnit()
		{
			using (Font font = new Font(FontFamily.GenericSansSerif, 9.75f, FontStyle.Bold | FontStyle.Italic, GraphicsUnit.Point))
			using (Font back = NFontConverter.FromString(NFontConverter.ConvertToString(font)))
			{
				Assert.Equal(font.Name, back.Name);
				Assert.Equal(font.Size, back.Size);
				Assert.Equal(font.Style, back.Style);
				Assert.Equal(font.Unit, back.Unit);
			}
			Assert.Null(NFontConverter.FromString("Arial;not a size;Bold;Point"));
			Assert.Null(NFontConverter.FromString("Arial"));
		}

		[Fact]
		public void RangeBoundsNeverCross()
		{
			NRange range = new NRange();
			Assert.True(range.WithinRange(0));
			Assert.True(range.WithinRange(100));
			Assert.False(range.WithinRange(101));

			range.LowerBound = 150;
			Assert.Equal(150, range.UpperBound);
			range.UpperBound = -5;
			Assert.Equal(-5, range.LowerBound);
		}

		[Fact]
		public void ColorEntryGivesDefaultOrCustomColorAndItsGray()
		{
			NColorInfo info = new NColorInfo();
			info.DefaultColor = Color.FromArgb(200, 100, 50);
			info.CustomColor = Color.Red;
			Assert.Equal(info.DefaultColor, info.Color);

			info.IsDefault = false;
			Assert.Equal(Color.Red, info.Color);

			// gray of red is 0.3 * 255 = 76; a negative amount lightens, and the result stays in 0..255
			Assert.Equal(Color.FromArgb(255, 106, 106, 106), info.GetGrayed(-30));
			Assert.Equal(Color.FromArgb(255, 0, 0, 0), info.GetGrayed(100));
		}

		[Fact]
		public void ColorTableResetGivesItsEntriesTheSystemColors()
		{
			NColorTable table = new NColorTable();
			table.SetDefault(false);
			table.Control = table.ControlBorder = table.Highlight = Color.Red;
			table.MenuText = table.Window = table.WindowText = Color.Red;
			table.Reset();
			Assert.Equal(new[] { SystemColors.Control, SystemColors.ControlDark, SystemColors.Highlight,
				SystemColors.MenuText, SystemColors.Window, SystemColors.WindowText },
				new[] { table.Control, table.ControlBorder, table.Highlight,
				table.MenuText, table.Window, table.WindowText });
		}

		[Fact]
		public void ColorPoolPicksHueAndSaturationAndKeepsLuminance()
		{
			// HLS to RGB agrees with the framework's RGB to HLS on a few colours
			foreach (Color c in new Color[] { Color.FromArgb(255, 0, 0), Color.FromArgb(30, 144, 255), Color.FromArgb(128, 128, 128), Color.FromArgb(154, 205, 50) })
			{
				Color back = NColorPool.HlsToRgb(c.GetHue() / 360f, c.GetBrightness(), c.GetSaturation());
				Assert.InRange(Math.Abs(back.R - c.R), 0, 1);
				Assert.InRange(Math.Abs(back.G - c.G), 0, 1);
				Assert.InRange(Math.Abs(back.B - c.B), 0, 1);
			}

			using (NColorPool pool = new NColorPool())
			{
				pool.Size = new Size(101, 101);
				pool.Luminance = 0.5f;
				bool changed = false;
				pool.ColorChanged += delegate { changed = true; };

				// left edge, top row: hue 0 at full saturation is pure red
				pool.PickAt(new Point(0, 0));
				Assert.True(changed);
				Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), pool.Color.ToArgb());

				// the bottom row has no saturation: a gray at the luminance
				pool.PickAt(new Point(50, 100));
				Assert.Equal(pool.Color.R, pool.Color.G);
				Assert.Equal(pool.Color.G, pool.Color.B);
			}
		}

		[Fact]
		public void PropertyNamesGetSpacesBeforeCapitals()
		{
			Assert.Equal("Back Color", NStringHelper.InsertSpacesBeforeUppers("BackColor"));
			Assert.Equal("Show Shadow Offset", NStringHelper.InsertSpacesBeforeUppers("ShowShadowOffset"));
		}
	}
}
