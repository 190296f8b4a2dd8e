using System.Drawing;
using Nevron.GraphicsCore;
using Nevron.Grid;
using Xunit;

namespace Nevron.Grid.Tests
{
	public class GridControlTests
	{
		static GridControl MakeGrid()
		{
			ArrayGridData data = new ArrayGridData(3, 3);
			for (int row = 0; row < 3; row++)
				for (int col = 0; col < 3; col++)
					data.SetValueAt(row, col, "r" + row + "c" + col);
			GridControl grid = new GridControl();
			grid.Data = data;
			return grid;
		}

		// Lay out data with a style and a merge, draw it into a bitmap and find cells by point.
		[Fact]
		public void GridDrawsStyledCellsAndFindsTheCellAtAPoint()
		{
			GridControl grid = MakeGrid();
			NStyle style = new NStyle();
			style[GridStyleAttribute.BackgroundFillStyle] = new NColorFillStyle(Color.Red);
			grid.SetRangeStyle(new NRange(1, 1, 1, 1), style);
			grid.MergeCells(new NRange(0, 2, 2, 1));

			using (Bitmap bitmap = new Bitmap(100, 100))
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(Color.Blue);
				GraphicsContext context = new GraphicsContext(g);
				NSizeF size = grid.Measure(context);
				Assert.Equal(new NSizeF(60, 60), size);
				grid.SetBounds(new NRectangleF(10, 10, 60, 60), true);
				grid.Render(context);

				Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(45, 45).ToArgb());   // cell (1,1)
				Assert.Equal(Color.White.ToArgb(), bitmap.GetPixel(25, 25).ToArgb()); // default background
				Assert.Equal(Color.Blue.ToArgb(), bitmap.GetPixel(90, 90).ToArgb());  // outside the grid
			}

			Assert.True(grid.IsMasterCell(2, 0));
			Assert.False(grid.IsMasterCell(2, 1));
			NPoint cell = new NPoint();
			Assert.True(grid.GetCellFromPoint(new NPointF(55, 35), ref cell));
			Assert.Equal(new NPoint(2, 1), cell);
			Assert.False(grid.GetCellFromPoint(new NPointF(5, 5), ref cell));
		}

		// A merge on the last rows that starts past column 0 leaves the cells above it as they are.
		[Fact]
		public void MergeOnTheLastRowsKeepsTheBordersAboveIt()
		{
			GridControl grid = new GridControl();
			grid.Data = new ArrayGridData(6, 4);
			grid.MergeCells(new NRange(1, 4, 2, 2));

			using (Bitmap bitmap = new Bitmap(100, 140))
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(Color.White);
				GraphicsContext context = new GraphicsContext(g);
				grid.Measure(context);
				grid.SetBounds(new NRectangleF(10, 10, 80, 120), true);
				grid.Render(context);

				// the border between columns 1 and 2 (x = 50): drawn in row 2, none inside the merged rows 4-5
				Assert.NotEqual(Color.White.ToArgb(), bitmap.GetPixel(50, 60).ToArgb());
				Assert.Equal(Color.White.ToArgb(), bitmap.GetPixel(50, 94).ToArgb());
			}
		}

		// A new grid has real sizes before it is measured (the size tables start with scale 1).
		[Fact]
		public void NewGridHasDefaultCellRectangles()
		{
			GridControl grid = MakeGrid();
			grid.SetBounds(new NRectangleF(0, 0, 60, 60), false);
			Assert.Equal(new NRectangleF(20, 40, 20, 20), grid.GetRectForCell(new NPoint(1, 2)));
		}

		[Fact]
		public void AutoSizedColumnTakesItsWidestCellAndKeepAspectCentres()
		{
			GridControl grid = MakeGrid();
			grid.Columns.SetAutoSizeAt(0, true);
			using (Bitmap bitmap = new Bitmap(10, 10))
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				GraphicsContext context = new GraphicsContext(g);
				grid.Measure(context);
				float width = grid.Columns.GetScaledValueAt(0);
				Assert.True(width > 0 && width != 20);

				grid.BoundsMode = BoundsMode.KeepAspect;
				NSizeF size = grid.MeasureCached(new NRectangle(0, 0, 3, 3));
				grid.SetBounds(new NRectangleF(0, 0, size.Width * 2, size.Height * 4), true);
				Assert.Equal(size.Height, grid.Bounds.Y, 3);
				Assert.Equal(size.Width * 2, grid.Bounds.Width, 3);
			}
		}

		// A cell holding a number is measured and drawn by its text.
		[Theory]
		[InlineData(12345)]
		[InlineData("12345")]
		public void CellValueIsMeasuredAndDrawnAsItsText(object value)
		{
			GridControl grid = new GridControl();
			grid.Data = new ArrayGridData(1, 1);
			grid.Data.SetValueAt(0, 0, value);
			grid.Columns.SetAutoSizeAt(0, true);
			using (Bitmap bitmap = new Bitmap(100, 40))
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				GraphicsContext context = new GraphicsContext(g);
				grid.Measure(context);
				Assert.InRange(grid.Columns.GetScaledValueAt(0), 25f, 60f);
				grid.SetBounds(new NRectangleF(0, 0, 100, 40), true);
				grid.Render(context);
			}
		}
	}
}
