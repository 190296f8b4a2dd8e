/*
 * Exercises NImageSelector through a small subclass that fills it with five 60×60 color panels
 * spaced 2 pixels apart and forwards synthetic mouse-down and key-down events to it. The tests
 * check panel positions under each layout strategy and selection toggling by click. They cover
 * deletion by index and by the Delete key, with the selection kept or cleared, and the painting of
 * the panels. The last test checks that the file-image selector lists a file once and passes
 * gallery files from one selector instance to the next.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Nevron.Editors;
using Xunit;

namespace Nevron.Editors.Tests
{
	// The image selector that the fill editors pick colors, gradients, hatches and images from.
	public class ImageSelectorTests
	{
		// A selector as the mouse and keyboard reach it.
		class Selector : NImageSelector
		{
			/// <summary>
			/// Width is set before RearrangePanels so the first layout uses 200 pixels; the
			/// Delete-key test runs with m_bAcceptDeleteButton set to true here.
			/// </summary>
			public Selector(LayoutStrategy layout) : base(new Size(60, 60), new Size(2, 2), layout)
			{
				Width = 200;
				m_bAcceptDeleteButton = true;
				foreach (Color color in new Color[] { Color.Red, Color.Green, Color.Blue, Color.Yellow, Color.Black })
					Panels.Add(new NColorPanel(this, color, 4));
				RearrangePanels();
			}

			public void Click(int x, int y)
			{
				OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
			}

			public void Press(Keys key)
			{
				OnKeyDown(new KeyEventArgs(key));
			}
		}

		[Fact]
		public void PanelsWrapAtTheWidthOrStandInOneRowOrColumn()
		{
			using (Selector selector = new Selector(LayoutStrategy.lsHorizontalOverflow))
			{
				// (200 - 2) / 62 = 3 columns
				Assert.Equal(new Rectangle(126, 2, 60, 60), ((NImagePanel)selector.Panels[2]).Position);
				// Each step is 62 pixels (a 60-pixel panel plus a 2-pixel gap). Panel 2 sits at x
				// = 2 + 2 * 62 = 126, and panel 3 starts the second row at y = 2 + 62 = 64. The
				// whole layout is 3 * 62 + 2 = 188 wide by 2 * 62 + 2 = 126 high.
				Assert.Equal(new Rectangle(2, 64, 60, 60), ((NImagePanel)selector.Panels[3]).Position);
				Assert.Equal(new Size(188, 126), selector.GetSize());

				int layouts = 0;
				selector.LayoutChanged += delegate { layouts++; };
				// At width 130 only (130 - 2) / 62 = 2 columns fit, so panel 2 moves to the second
				// row and LayoutChanged fires once.
				selector.Width = 130;
				selector.RearrangePanels();
				Assert.Equal(1, layouts);
				Assert.Equal(new Rectangle(2, 64, 60, 60), ((NImagePanel)selector.Panels[2]).Position);
			}
			// Five panels in one column give 64 wide by 5 * 62 + 2 = 312 high; lsHorizontalMaxCol
			// puts them in one row, 312 by 64.
			using (Selector selector = new Selector(LayoutStrategy.lsVertical))
				Assert.Equal(new Size(64, 312), selector.GetSize());
			using (Selector selector = new Selector(LayoutStrategy.lsHorizontalMaxCol))
				Assert.Equal(new Size(312, 64), selector.GetSize());
		}

		[Fact]
		public void AClickTogglesTheSelectionOfThePanelUnderTheMouse()
		{
			using (Selector selector = new Selector(LayoutStrategy.lsHorizontalOverflow))
			{
				int changes = 0;
				selector.SelectedItemChanged += delegate { changes++; };

				// x = 70 falls in panel 1 (x 64 to 123 in the first row); (10, 70) later falls in
				// panel 3, the first panel of the second row.
				selector.Click(70, 10);
				Assert.Equal(1, selector.SelectedPanelIndex);
				Assert.Equal(PanelState.psSelected, selector.SelectedPanel.PanelState);

				selector.Click(10, 70);
				Assert.Equal(3, selector.SelectedPanelIndex);
				Assert.Equal(PanelState.psNormal, ((NImagePanel)selector.Panels[1]).PanelState);

				// the gap between panels selects nothing, a click on the selected panel clears the selection
				selector.Click(63, 10);
				Assert.Equal(3, selector.SelectedPanelIndex);
				selector.Click(10, 70);
				Assert.Equal(-1, selector.SelectedPanelIndex);
				Assert.Null(selector.SelectedPanel);
				// The three changes are the two selections and the clearing; the click in the gap
				// at x = 63 raised none.
				Assert.Equal(3, changes);
			}
		}

		[Fact]
		public void DeletingKeepsTheSelectedPanelOrClearsTheSelection()
		{
			using (Selector selector = new Selector(LayoutStrategy.lsHorizontalOverflow))
			{
				NImagePanel blue = (NImagePanel)selector.Panels[2];
				selector.SelectedPanelIndex = 2;
				int changes = 0;
				selector.SelectedItemChanged += delegate { changes++; };

				selector.DeletePanel(0);
				// Removing panel 0 shifts blue from index 2 to 1 and from x = 126 to x = 64. The
				// same panel stays selected, so SelectedItemChanged is not raised.
				Assert.Equal(1, selector.SelectedPanelIndex);
				Assert.Same(blue, selector.SelectedPanel);
				Assert.Equal(new Rectangle(64, 2, 60, 60), blue.Position);
				Assert.Equal(0, changes);

				selector.Press(Keys.Delete);
				// Delete removes the selected panel, leaving 3, clears the selection and raises
				// one change.
				Assert.Equal(3, selector.Panels.Count);
				Assert.False(selector.Panels.Contains(blue));
				Assert.Equal(-1, selector.SelectedPanelIndex);
				Assert.Equal(1, changes);

				// with nothing selected, Delete does nothing
				selector.Press(Keys.Delete);
				Assert.Equal(3, selector.Panels.Count);
			}
		}

		[Fact]
		public void PanelsArePaintedWhereTheyStand()
		{
			using (Selector selector = new Selector(LayoutStrategy.lsHorizontalOverflow))
			using (Bitmap bitmap = new Bitmap(200, 130))
			{
				selector.Height = 130;
				selector.SelectedPanelIndex = 0;
				selector.DrawToBitmap(bitmap, new Rectangle(0, 0, 200, 130));
				// The centres of blue (panel 2, at 126, 2) and black (panel 4, at 64, 64) are 30
				// pixels in. x = 190 lies past the third column's right edge at 186, so that pixel
				// shows the back color.
				Assert.Equal(Color.Blue.ToArgb(), bitmap.GetPixel(126 + 30, 2 + 30).ToArgb());
				Assert.Equal(Color.Black.ToArgb(), bitmap.GetPixel(64 + 30, 64 + 30).ToArgb());
				Assert.Equal(selector.BackColor.ToArgb(), bitmap.GetPixel(190, 100).ToArgb());
			}
		}

		// The image fill's file selector: a file is listed once, and only the files marked for the gallery
		// are stored for the next selector.
		[Fact]
		public void FileSelectorListsAFileOnceAndStoresTheGalleryFiles()
		{
			string kept = Path.Combine(Path.GetTempPath(), "gallery-kept.png");
			string dropped = Path.Combine(Path.GetTempPath(), "gallery-dropped.png");
			using (Bitmap bitmap = new Bitmap(8, 8))
			{
				bitmap.Save(kept);
				bitmap.Save(dropped);
			}
			NImageGallery stored = new NImageGallery();
			try
			{
				NFileImageSelector selector = new NFileImageSelector();
				int count = selector.Panels.Count;
				selector.SelectedFileName = kept;
				selector.SelectedFileName = dropped;
				selector.SelectedFileName = kept;
				// Selecting kept a second time reuses its panel, so only two panels are added.
				Assert.Equal(count + 2, selector.Panels.Count);
				Assert.Equal(kept, selector.SelectedFileName);
				((NFileImagePanel)selector.SelectedPanel).StoreInGallery = true;
				selector.StoreGallery();

				NFileImageSelector next = new NFileImageSelector();
				next.SelectedFileName = kept;
				// Only kept, marked StoreInGallery, reaches the next selector; selecting it there
				// adds one panel, and that panel comes back marked.
				Assert.Equal(count + 1, next.Panels.Count);
				Assert.True(((NFileImagePanel)next.SelectedPanel).StoreInGallery);
			}
			finally
			{
				// The gallery created before either selector is made the root, in the finally
				// block so this happens even when an assertion fails.
				stored.RegisterAsRoot();
				File.Delete(kept);
				File.Delete(dropped);
			}
		}
	}
}
