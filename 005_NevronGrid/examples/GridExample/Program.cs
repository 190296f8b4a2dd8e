/*
 * Builds a small table of sensor readings, draws it into a PNG and then hit-tests three points
 * against it. The data goes into an ArrayGridData, and the GridControl gets a merge, column sizes
 * and a title style. Measure, SetBounds and Render then run in that order on one GraphicsContext
 * over a bitmap, and the hit tests afterwards use the bounds set there.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using Nevron.GraphicsCore;
using Nevron.Grid;

namespace GridExample
{
	static class Program
	{
		static void Main()
		{
			ArrayGridData data = new ArrayGridData(4, 3);
			data.SetValueAt(0, 0, "Sensor readings");
			string[] names = { "Inlet", "Outlet", "Ambient" };
			for (int row = 1; row < 4; row++)
			{
				data.SetValueAt(row, 0, names[row - 1]);
				// Rows 1 to 3 read 23 C, 26 C and 29 C; row 2 alone is "ok".
				data.SetValueAt(row, 1, (20 + 3 * row).ToString() + " C");
				data.SetValueAt(row, 2, row % 2 == 0 ? "ok" : "check");
			}

			GridControl grid = new GridControl();
			grid.Data = data;
			// Spans the title across the three columns of row 0; the title style below uses the
			// same range.
			grid.MergeCells(new NRange(0, 0, 3, 1));
			grid.Columns.SetAutoSizeAt(0, true);
			grid.Columns.SetValueAt(1, 60);
			grid.Columns.SetValueAt(2, 50);

			NStyle title = new NStyle();
			title[GridStyleAttribute.BackgroundFillStyle] = new NColorFillStyle(Color.LightSteelBlue);
			grid.SetRangeStyle(new NRange(0, 0, 3, 1), title);

			using (Bitmap bitmap = new Bitmap(240, 120))
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(Color.White);
				GraphicsContext context = new GraphicsContext(g);
				NSizeF size = grid.Measure(context);
				Console.WriteLine("Measured size: {0} x {1}", size.Width, size.Height);
				grid.SetBounds(new NRectangleF(10, 10, size.Width, size.Height), true);
				grid.Render(context);
				bitmap.Save("grid.png", ImageFormat.Png);
				Console.WriteLine("Drawn into grid.png");
			}

			// The second point lies past the first column's width, and (500, 500) lies beyond the
			// 240 by 120 bitmap.
			foreach (NPointF point in new[] { new NPointF(15, 15), new NPointF(FirstColumnWidth(grid) + 15, 55), new NPointF(500, 500) })
			{
				NPoint cell = new NPoint();
				// The found cell comes back with X as the column and Y as the row.
				if (grid.GetCellFromPoint(point, ref cell))
					Console.WriteLine("({0}, {1}) is in row {2}, column {3}: {4}", point.X, point.Y, cell.Y, cell.X, data.GetValueAt(cell.Y, cell.X));
				else
					Console.WriteLine("({0}, {1}) is outside the grid", point.X, point.Y);
			}
		}

		// The width of the first (auto-sized) column.
		static float FirstColumnWidth(GridControl grid)
		{
			return grid.Columns.GetScaledValueAt(0);
		}
	}
}
