using System;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Grid
{	
	/// <summary>
	/// A Range object is a rectangular collection of cells on a grid.
	/// </summary>
	[Serializable]
	[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
	public class NRange : ICloneable
	{
		#region Fields
		/// <summary>
		/// The rectangle is in cell units: X is the column, Y the row, Width and Height count
		/// cells, so Right and Bottom are one past the last column and row.
		/// </summary>
		internal NRectangle m_Rectangle;
		#endregion // Fields

		#region Constructors and Destructor
		/// <summary>
		/// Creates empty range.
		/// </summary>
		public NRange()
		{
			m_Rectangle = new NRectangle(0, 0, 0, 0);
		}
		/// <summary>
		/// Creates range from a rectangle.
		/// </summary>
		public NRange(NRectangle rect)
		{
			m_Rectangle = rect;
		}
		/// <summary>
		/// Creates range from borders.
		/// </summary>
		public NRange(int left, int top, int width, int height)
		{
			m_Rectangle = new NRectangle(left, top, width, height);
		}
		/// <summary>
		/// Creates range from borders.
		/// </summary>
		public NRange(int left, int top, int width, int height, bool infiniteWidth, bool infiniteHeight)
		{
			// Int16.MaxValue is the marker for an unbounded extent; InfiniteWidth and
			// InfiniteHeight test for exactly this value, so any other large width is treated as
			// finite.
			if(infiniteWidth)
				width = Int16.MaxValue;

			if(infiniteHeight)
				height = Int16.MaxValue;

			m_Rectangle = new NRectangle(left, top, width, height);
		}
	
		/// <summary>
		/// Helper ctor for convenient construction of ranges corresponding to infinte 
		/// ranges of columns/rows.
		/// </summary>
		/// <param name="rowRange">Determines whether the range is a range of rows or of columns.</param>
		/// <param name="start">The start index of the range.</param>
		/// <param name="end">The end index of the range.</param>
		public NRange(bool rowRange, int start, int end)
		{
			// The end index is exclusive, so start 2 and end 5 give rows 2, 3 and 4 with a height
			// of 3.
			if(rowRange)
				m_Rectangle = new NRectangle(0, start, Int16.MaxValue, end-start);
			else
				m_Rectangle = new NRectangle(start, 0, end-start, Int16.MaxValue);
		}
		
		#endregion	// Constructors and Destructor

		#region Methods And Properties
		/// <summary>
		/// Gets or set the row of the range.
		/// </summary>
		public int Row
		{
			get
			{
				return m_Rectangle.Y;
			}
			set
			{
				// A fresh rectangle is built for every setter, so moving Row keeps Width and
				// Height and shifts Bottom along with it.
				m_Rectangle = new NRectangle(m_Rectangle.X, value, m_Rectangle.Width, m_Rectangle.Height);
			}
		}
		/// <summary>
		/// Gets or set the column of the range.
		/// </summary>
		public int Col
		{
			get
			{
				return m_Rectangle.X;
			}
			set
			{
				m_Rectangle = new NRectangle(value, m_Rectangle.Y, m_Rectangle.Width, m_Rectangle.Height);
			}
		}

		/// <summary>
		/// Gets or sets the width of the range in cells.
		/// </summary>
		public int Width
		{
			get
			{
				return m_Rectangle.Width;
			}
			set
			{
				m_Rectangle = new NRectangle(m_Rectangle.X, m_Rectangle.Y, value, m_Rectangle.Height);
			}
		}
		/// <summary>
		/// Gets or sets the height of the range in cells.
		/// </summary>
		public int Height
		{
			get
			{
				return m_Rectangle.Height;
			}
			set
			{
				m_Rectangle = new NRectangle(m_Rectangle.X, m_Rectangle.Y, m_Rectangle.Width, value);
			}
		}
		/// <summary>
		/// Retrieves a value indicating whether the width of the range is infinite.
		/// </summary>
		public bool InfiniteWidth
		{
			get
			{
				// A width that was set through the Width property to Int16.MaxValue also reads as
				// infinite.
				return m_Rectangle.Width == Int16.MaxValue;
			}
		}
		/// <summary>
		/// Retrieves a value indicating whether the height of the range is infinite.
		/// </summary>
		public bool InfiniteHeight
		{
			get
			{
				return m_Rectangle.Height == Int16.MaxValue;
			}
		}
		/// <summary>
		/// Return true if the specified cell indices are within the range.
		/// </summary>
		public bool Contains(int row, int col)
		{
			// Note the argument order: the rectangle takes the column as x and the row as y.
			return m_Rectangle.Contains(col, row);
		}
		/// <summary>
		/// Return true if the specified range is contained in this one.
		/// </summary>
		public bool Contains(NRange range)
		{
			return m_Rectangle.Contains(range.m_Rectangle);
		}
		/// <summary>
		/// Return true if the specified rectangle is contained in this one.
		/// </summary>
		public bool Contains(NRectangle region)
		{
			return m_Rectangle.Contains(region);
		}
		/// <summary>
		/// Return true if the specified rectangle intersects the range.
		/// </summary>
		public bool IntersectsWith(NRectangle region)
		{
			return m_Rectangle.IntersectsWith(region);
		}
		/// <summary>
		/// Returns the intersection of the specified rectangle with the range.
		/// </summary>
		public NRectangle Intersect(NRectangle region)
		{
			NRectangle result = m_Rectangle;
			result.Intersect(region);
			return result;
		}
		/// <summary>
		/// Return true if the specified range intersects the range.
		/// </summary>
		public bool IntersectsWith(NRange range)
		{
			return m_Rectangle.IntersectsWith(range.m_Rectangle);
		}
		/// <summary>
		/// Return the rectangles obtained after the substraction of rectB from iRectA.
		/// </summary>
		public static NRectangle[] Substract(NRectangle rectA, NRectangle rectB)
		{
			//get the intersection type for the horizontal axis
			HorizontalOverlap intersectionHor = CompareColumns(ref rectA, ref rectB);
			//get the intersection type for the vertical axis
			VerticalOverlap intersectionVert = CompareRows(ref rectA, ref rectB);
		
			// Stays null only if an overlap value falls outside the enum; every pair of known
			// values assigns an array.
			NRectangle[] result = null;

			// The pieces never overlap one another: the left and right strips take the full height
			// of rectA, and the top and bottom strips only span the columns that rectB covers.
			// Example: A=(0,0,10,10) and B=(3,3,4,4) give Middle/Middle, which yields (0,0,3,10),
			// (3,0,4,3), (3,7,4,3) and (7,0,3,10).
			switch(intersectionHor)
			{
				//there is a left intersection on the horzontal axis
				case HorizontalOverlap.Left:
					switch(intersectionVert)
					{
						//there is a top intersection on the vertical axis
						case VerticalOverlap.Top:
							//the source rectangle will be left with 2 rectangles after the substraction
							result = new NRectangle[2];
							// The right strip takes only the rows that rectB covers, and the
							// bottom strip takes the full width, so the bottom-right corner is
							// never counted twice.
							result[0] = new NRectangle(rectB.Right, rectA.Y, rectA.Right - rectB.Right, rectB.Bottom - rectA.Y);
							result[1] = new NRectangle(rectA.X, rectB.Bottom, rectA.Width, rectA.Bottom - rectB.Bottom);
							
							break;
						//there is a middle intersection on the vertical axis
						case VerticalOverlap.Middle:
							//the source rectangle will be left with 3 rectangles after the substraction
							result = new NRectangle[3];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectA.Width, rectB.Y - rectA.Y);
							result[1] = new NRectangle(rectB.Right, rectB.Y, rectA.Right - rectB.Right, rectB.Height);
							result[2] = new NRectangle(rectA.X, rectB.Bottom, rectA.Width, rectA.Bottom - rectB.Bottom);
							break;
						//there is a bottom intersection on the vertical axis
						case VerticalOverlap.Bottom:
							//the source rectangle will be left with 2 rectangles after the substraction
							result = new NRectangle[2];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectA.Width, rectB.Y - rectA.Y);
							result[1] = new NRectangle(rectB.Right, rectB.Y, rectA.Right - rectB.Right, rectA.Bottom - rectB.Y);
							break;
						//there is a match intersection on the vertical axis
						case VerticalOverlap.Match:
							//only the part to the right of the destination rectangle remains
							result = new NRectangle[1];
							result[0] = new NRectangle(rectB.Right, rectA.Y, rectA.Right - rectB.Right, rectA.Height);
							break;
					}
					break;
				//there is a middle intersection on the horzontal axis
				case HorizontalOverlap.Middle:
					switch(intersectionVert)
					{
						//there is a top intersection on the vertical axis
						case VerticalOverlap.Top:
							//the source rectangle will be left with 3 rectangles after the substraction
							result = new NRectangle[3];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							result[1] = new NRectangle(rectB.X, rectB.Bottom, rectB.Width, rectA.Bottom - rectB.Bottom);
							result[2] = new NRectangle(rectB.Right, rectA.Y, rectA.Right - rectB.Right, rectA.Height);
							
							break;
						//there is a middle intersection on the vertical axis
						case VerticalOverlap.Middle:
							//the source rectangle will be left with 4 rectangles after the substraction
							result = new NRectangle[4];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							result[1] = new NRectangle(rectB.X, rectA.Y, rectB.Width, rectB.Y- rectA.Y);
							result[2] = new NRectangle(rectB.X, rectB.Bottom, rectB.Width, rectA.Bottom - rectB.Bottom);
							result[3] = new NRectangle(rectB.Right, rectA.Y, rectA.Right - rectB.Right, rectA.Height);
							break;
						//there is a bottom intersection on the vertical axis
						case VerticalOverlap.Bottom:
							//the source rectangle will be left with 3 rectangles after the substraction
							result = new NRectangle[3];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							result[1] = new NRectangle(rectB.X, rectA.Y, rectB.Width, rectB.Y - rectA.Y);
							result[2] = new NRectangle(rectB.Right, rectA.Y, rectA.Right - rectB.Right, rectA.Height);
							break;
						//there is a match intersection on the vertical axis
						case VerticalOverlap.Match:
							//only the parts to the left and to the right of the destination rectangle remain
							result = new NRectangle[2];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							result[1] = new NRectangle(rectB.Right, rectA.Y, rectA.Right - rectB.Right, rectA.Height);
							break;
					}
					break;
				//there is a right intersection on the horzontal axis
				case HorizontalOverlap.Right:
					switch(intersectionVert)
					{
						//there is a top intersection on the vertical axis
						case VerticalOverlap.Top:
							//the source rectangle will be left with 2 rectangles after the substraction
							result = new NRectangle[2];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							result[1] = new NRectangle(rectB.X, rectB.Bottom, rectA.Right - rectB.X, rectA.Bottom - rectB.Bottom);
							break;
						//there is a middle intersection on the vertical axis
						case VerticalOverlap.Middle:
							//the source rectangle will be left with 3 rectangles after the substraction
							result = new NRectangle[3];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							result[1] = new NRectangle(rectB.X, rectA.Y, rectA.Right - rectB.X, rectB.Y - rectA.Y);
							result[2] = new NRectangle(rectB.X, rectB.Bottom, rectA.Right - rectB.X, rectA.Bottom - rectB.Bottom);
							break;
						//there is a bottom intersection on the vertical axis
						case VerticalOverlap.Bottom:
							//the source rectangle will be left with 2 rectangles after the substraction
							result = new NRectangle[2];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							result[1] = new NRectangle(rectB.X, rectA.Y, rectA.Right - rectB.X, rectB.Y - rectA.Y);
							break;
						//there is a match intersection on the vertical axis
						case VerticalOverlap.Match:
							//only the part to the left of the destination rectangle remains
							result = new NRectangle[1];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectB.X - rectA.X, rectA.Height);
							break;
					}
					break;
				//there is a match intersection on the horzontal axis
				case HorizontalOverlap.Match:
					switch(intersectionVert)
					{
						//there is a top intersection on the vertical axis
						case VerticalOverlap.Top:
							//the source rectangle will be left with 1 rectangle after the substraction
							result = new NRectangle[1];
							result[0] = new NRectangle(rectA.X, rectB.Bottom, rectA.Width, rectA.Bottom - rectB.Bottom);
							
							break;
						//there is a middle intersection on the vertical axis
						case VerticalOverlap.Middle:
							//the source rectangle will be left with 2 rectangles after the substraction
							result = new NRectangle[2];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectA.Width, rectB.Y - rectA.Y);
							result[1] = new NRectangle(rectA.X, rectB.Bottom, rectA.Width, rectA.Bottom - rectB.Bottom);
							break;
						//there is a bottom intersection on the vertical axis
						case VerticalOverlap.Bottom:
							//the source rectangle will be left with 1 rectangle after the substraction
							result = new NRectangle[1];
							result[0] = new NRectangle(rectA.X, rectA.Y, rectA.Width, rectB.Y - rectA.Y);
							break;
						//there is a match intersection on the vertical axis
						case VerticalOverlap.Match:
							//nothing remains of the source rectangle
							result = new NRectangle[0];
							break;
					}
					break;
			}

			return result;
		}
		/// <summary>
		/// clamps the rectangle
		/// </summary>
		public static void Clamp(ref NRectangle rectangle, int maxRight, int maxBottom)
		{
			// Clamping only shrinks the right and bottom edges; X and Y are kept, so a rectangle
			// lying fully past the limit ends up with a negative width or height.
			if(rectangle.Right > maxRight || rectangle.Bottom > maxBottom)
			{
				int right = rectangle.Right;
				if(right > maxRight)
					right = maxRight;

				int bottom = rectangle.Bottom;
				if(bottom > maxBottom)
					bottom = maxBottom;

				rectangle = new NRectangle(rectangle.X, rectangle.Y, right - rectangle.X, bottom - rectangle.Y);
			}
		}

		/// <summary>
		/// Gets the master cell coordinates.
		/// </summary>
		/// <returns>A NPoint object that contains the master cell coordinates.</returns>
		public NPoint GetMasterCell()
		{
			return new NPoint(m_Rectangle.X, m_Rectangle.Y);
		}
		/// <summary>
		/// Check if the given coordinates belng to the master cell.
		/// </summary>
		public bool IsMasterCell(int row, int col)
		{
			return m_Rectangle.X == col && m_Rectangle.Y == row;
		}
		#endregion // Methods and Properties

		#region ICloneable Members
		/// <summary>
		/// This method is part of the ICloneable interface.
		/// </summary>
		public object Clone()
		{
			// The clone is a deep copy, so changing it never affects this range.
			return NReflector.DeepClone(this);
		}
		#endregion

		#region Substract helper methods
		/// <summary>
		/// The first test wins, so a B that spans A on both sides is Match rather than Left or
		/// Right. Example: A spans columns 2..8, and B spans 0..5, which is Left, or 3..6, which is
		/// Middle.
		/// </summary>
		internal static HorizontalOverlap CompareColumns(ref NRectangle rectA, ref NRectangle rectB)
		{
			if(rectB.X <= rectA.X && rectB.Right >= rectA.Right)
				return HorizontalOverlap.Match;
			if(rectB.X <= rectA.X && rectB.Right > rectA.X)
				return HorizontalOverlap.Left;
			if(rectB.X > rectA.X && rectB.Right < rectA.Right)
				return HorizontalOverlap.Middle;
			if(rectB.Right >= rectA.Right && rectB.X < rectA.Right)
				return HorizontalOverlap.Right;
			// Reached when B lies entirely to the left or right of A, or touches it only at an
			// edge; Substract then treats this as full coverage.
			return HorizontalOverlap.Match;
		}
		internal static VerticalOverlap CompareRows(ref NRectangle rectA, ref NRectangle rectB)
		{
			if(rectB.Y <= rectA.Y && rectB.Bottom >= rectA.Bottom)
				return VerticalOverlap.Match;
			// A B that only touches A's top edge (B.Bottom == A.Y) still counts as Top. Substract
			// then produces a zero-height strip at the top, followed by the whole of A.
			if(rectB.Y <= rectA.Y && rectB.Bottom < rectA.Bottom)
				return VerticalOverlap.Top;
			if(rectB.Y > rectA.Y && rectB.Bottom < rectA.Bottom)
				return VerticalOverlap.Middle;
			if(rectB.Y < rectA.Bottom && rectB.Bottom >= rectA.Bottom)
				return VerticalOverlap.Bottom;
			// Reached when B is entirely above or below A, and treated as full coverage in the
			// same way as in CompareColumns.
			return VerticalOverlap.Match;
		}
		#endregion // Substract helper methods
	}
}
