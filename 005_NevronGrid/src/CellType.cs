using System;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Grid
{
	/// <summary>
	/// A CellType specifies what kind of a cell is on the grid and 
	/// is returned from the GetCellType() method on the grid.
	/// </summary>
	public enum CellType
	{
		/// <summary>
		/// Specifies that this cell is a master cell.
		/// </summary>
		Master = 0,
		/// <summary>
		/// Specifies that this cell is a slave cell.
		/// </summary>
		Slave = 1,
		/// <summary>
		/// Specifies that this cell is not a master, nor a slave cell.
		/// </summary>
		Single = 2,
	}
	/// <summary>
	/// The grid style attributes to be used as keys in grid styles.
	/// </summary>
	public enum GridStyleAttribute
	{
		///<summary>Outer left border style key attribute.</summary>
		OuterLeftBorderStyle = 0,
		///<summary>Outer top border style key attribute.</summary>
		OuterTopBorderStyle = 1,
		///<summary>Outer right border style key attribute.</summary>
		OuterRightBorderStyle = 2,
		///<summary>Outer bottom border style key attribute.</summary>
		OuterBottomBorderStyle = 3,
		///<summary>Horizontal border style key attribute.</summary>
		HorizontalBorderStyle = 4,
		///<summary>Vertical border style key attribute.</summary>
		VerticalBorderStyle = 5,
		///<summary>Background fill style key attribute.</summary>
		BackgroundFillStyle = 6,
		///<summary>Control style key attribute.</summary>
		Control = 7,
	}

	/// <summary>
	/// Specifies the way in which a range of merged cells controls the autosizing of the master cell.
	/// </summary>
	public enum MergeCellsAutoSize
	{
		///<summary>Autosizing is disabled.</summary>
		None = 0,
		///<summary>The last cell in the range computes the auto size of the master cell.</summary>
		ExpandLastCellInRange = 1,
		///<summary>The first cell in the range computes the auto size of the master cell.</summary>
		ExpandFirstCellInRange = 2,
	}
	/// <summary>
	/// Provides an interface for the cell controls in the grid.
	/// </summary>
	public interface INCellControl
	{
		/// <summary>
		/// Measure the control.
		/// </summary>
		NSizeF Measure(GraphicsContext context, object obj);

		/// <summary>
		/// Scale the control.
		/// </summary>
		void Scale(float scaleX, float scaleY);

		/// <summary>
		/// Allows the cell control to perform common initializations and such before
		/// the grid is measured when the control is at a client site.
		/// </summary>
		void BeforeMeasureGrid(GraphicsContext context);

		/// <summary>
		/// Allows the cell control to perform common finalizations and such after
		/// the grid is measured when the control is at a client site.
		/// </summary>
		void AfterMeasureGrid(GraphicsContext context);

		/// <summary>
		/// Draw the control.
		/// </summary>
		void Draw(GraphicsContext context, NRectangleF rcBounds, object obj);

		/// <summary>
		/// Writes the HTML for the control to an IHtmlMapWriter.
		/// </summary>
		void WriteToImageMap(INHtmlMapWriter htmlMapWriter, NRectangleF rcBounds, object obj);

		/// <summary>
		/// Allows the cell control to perform common initializations and such before
		/// the grid is rendered when the control is not at client site.
		/// </summary>
		void BeforeRenderGrid(GraphicsContext context);

		/// <summary>
		/// Allows the cell control to perform common finalizations and such after
		/// the grid is rendered when the control is not at client site.
		/// </summary>
		void AfterRenderGrid(GraphicsContext context);

		/// <summary>
		/// Allows the cell control to perform common initializations and such before
		/// a region corresponding to the cell control is rendered.
		/// </summary>
		void BeforeRenderRegion(GraphicsContext context);

		/// <summary>
		/// Allows the cell control to perform common finalizations and such after
		/// a region corresponding to the cell control is rendered.
		/// </summary>
		void AfterRenderRegion(GraphicsContext context);
	}
}
