using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NGripperRenderer.
	/// </summary>
	public sealed class NGripperRenderer
	{
		#region Static Fields
		
		/// <summary>
		/// The amount passed to ControlPaint.Dark when the dark shade of every gripper is made from
		/// the back color.
		/// </summary>
		internal static float DarkColorIntensityIncrement = 0.05f;
		
		#endregion
	
		#region Construction

		/// <summary>
		/// Private Constructor
		/// </summary>
		private NGripperRenderer()
		{
		}
		
		#endregion

		#region Static Methods

		/// <summary>
		/// Draws a gripper.
		/// </summary>
		/// <param name="g">Graphics to draw on</param>
		/// <param name="bounds">Rectangle that defines the bounds of the gripper</param>
		/// <param name="back">The back color</param>
		/// <param name="style">Gripper style to draw</param>
		/// <param name="orientation">Orientation of the gripper</param>
		public static void DrawGripper(Graphics g, Rectangle bounds, Color back, GripperStyle style, Orientation orientation)
		{
			// Automatic is drawn as DotsSunken. Triangle and diagonal styles are not handled by
			// this switch, so those styles draw nothing.
			if(style == GripperStyle.Automatic)
				style = GripperStyle.DotsSunken;

			switch(style)
			{
				case GripperStyle.Lines:
					DrawLinesGripper(g, bounds, back, orientation);
					break;
				case GripperStyle.LinesRaised:
					DrawLinesRaisedSunkenGripper(g, bounds, back, orientation, true);
					break;
				case GripperStyle.LinesSunken:
					DrawLinesRaisedSunkenGripper(g, bounds, back, orientation, false);
					break;
				case GripperStyle.Dots:
					DrawDotsGripper(g, bounds, back);
					break;
				case GripperStyle.DotsRaised:
					DrawDotsRaisedSunkenGripper(g, bounds, back, true);
					break;
				case GripperStyle.DotsSunken:
					DrawDotsRaisedSunkenGripper(g, bounds, back, false);
					break;
			}
		}

		#endregion

		#region Implementation

		/// <summary>
		/// Draws dots gripper
		/// </summary>
		/// <param name="g">Graphics to draw on</param>
		/// <param name="bounds">Rectangle that defines the bounds of the gripper</param>
		/// <param name="back">Background Color</param>
		private static void DrawDotsGripper(Graphics g, Rectangle bounds, Color back)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;

			Rectangle rect = new Rectangle(x1, y1, 2, 2);
			// A dot is 2x2 on a 4-pixel pitch and is only started while at least 2 pixels remain.
			// For example, a width of 10 from x=0 gives dots at 0 and 4 only.
			int offsetY = y1 + (bounds.Height - 2);
			int offsetX = x1 + (bounds.Width - 2);

			// NGdiCache.SharedBrush is shared, so the color is set again before each use.
			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = dark;
			for(;rect.Y < offsetY;rect.Offset(0, 4))
			{
				for(;rect.X < offsetX; rect.Offset(4,0))
				{
					g.FillRectangle(brush, rect);
				}
				rect.X = x1;
			}
		}
		/// <summary>
		/// Draws lines gripper
		/// </summary>
		/// <param name="g">Graphics to draw on</param>
		/// <param name="bounds">Rectangle that defines the bounds of the gripper</param>
		/// <param name="back">Background Color</param>
		/// <param name="orientation">Orientation</param>
		private static void DrawLinesGripper(Graphics g, Rectangle bounds, Color back, Orientation orientation)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;

			Pen pen = NGdiCache.SharedPen;
			if(orientation == Orientation.Vertical)
			{
				pen.Color = dark;
				// y1 moves down one line every 2 pixels through the bounds' height; for example, a
				// height of 6 gives lines at +0, +2 and +4.
				for(int y = y1 + bounds.Height;y1 < y; y1 += 2)
				{
					g.DrawLine(pen, x1, y1, x2 - 1, y1);
				}
			}
			else
			{
				pen.Color = dark;
				for(int x = x1 + bounds.Width; x1 < x; x1 += 2)
				{
					g.DrawLine(pen, x1, y1, x1, y2 - 1);
				}
			}
		}
		/// <summary>
		/// Draws dots raised / sunken
		/// </summary>
		private static void DrawDotsRaisedSunkenGripper(Graphics g, Rectangle bounds, Color back, bool raised)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;

			// The first layer is offset by (1,1) and the second sits at the origin with a tighter
			// limit of -3, so the second layer is drawn over the first and the shifted dots show
			// as an edge.
			Rectangle rect = new Rectangle(x1 + 1, y1 + 1, 2, 2);
			int offsetY = y1 + (bounds.Height - 2);
			int offsetX = x1 + (bounds.Width - 2);

			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = raised ? dark:light;
			for(;rect.Y < offsetY;rect.Offset(0, 4))
			{
				for(;rect.X < offsetX; rect.Offset(4,0))
				{
					g.FillRectangle(brush, rect);
				}
				rect.X = x1 + 1;
			}

			brush.Color = raised ? light:dark;
			rect = new Rectangle(x1, y1, 2, 2);
			offsetY = y1 + (bounds.Height - 3);
			offsetX = x1 + (bounds.Width - 3);

			for(;rect.Y < offsetY;rect.Offset(0, 4))
			{
				for(;rect.X < offsetX; rect.Offset(4,0))
				{
					g.FillRectangle(brush, rect);
				}
				rect.X = x1;
			}
		}
		/// <summary>
		/// Draws lines raised / sunken gripper
		/// </summary>
		/// <param name="g">Graphics to draw on</param>
		/// <param name="bounds">Rectangle that defines the bounds of the gripper</param>
		/// <param name="back">Background color</param>
		/// <param name="orientation">Gripper orientation</param>
		/// <param name="raised">True to draw raised, false to draw sunken.</param>
		private static void DrawLinesRaisedSunkenGripper(Graphics g, Rectangle bounds, Color back, Orientation orientation, bool raised)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;

			Pen pen = NGdiCache.SharedPen;
			int offset;
			if(orientation == Orientation.Vertical)
			{
				pen.Color = raised ? light:dark;
				// The first set of lines stops one pixel short and the second set starts one pixel
				// lower, so each pair forms a 1-pixel light/dark ridge.
				offset = bounds.Top + bounds.Height - 1;
				for(;y1 < offset; y1 += 2)
				{
					g.DrawLine(pen, x1, y1, x2 - 2, y1);
				}

				pen.Color = raised ? dark:light;
				y1 = bounds.Top + 1;
				offset = bounds.Top + bounds.Height;
				for(;y1 < offset; y1 += 2)
				{
					g.DrawLine(pen, x1 + 1, y1, x2 - 1, y1);
				}
			}
			else
			{
				pen.Color = raised ? light:dark;
				offset = bounds.Left + bounds.Width - 1;
				for(;x1 < offset; x1 += 2)
				{
					g.DrawLine(pen, x1, y1, x1, y2 - 2);
				}

				pen.Color = raised ? dark:light;
				x1 = bounds.Left + 1;
				offset = bounds.Left + bounds.Width;
				for(;x1 < offset; x1 += 2)
				{
					g.DrawLine(pen, x1, y1 + 1, x1, y2 - 1);
				}
			}
		}

		/// <summary>
		/// Draws triangles gripper
		/// </summary>
		private static void DrawTrianglesGripper(Graphics g, Rectangle bounds, Color back)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;

			int index = 1;
			
			y1++;
			
			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = dark;
			index = 1;
			// Draws columns of dots from right to left, and each column starts 4 pixels lower.
			// With index = 1 the second column starts at Top+5, which gives the stepped shape.
			for(;x2-2 >= x1; index++)
			{
				for(;y1 + 2 <= y2; y1 +=4)
					g.FillRectangle(brush, new Rectangle(x2-3, y1, 2,2));

				x2-=4;
				y1 = bounds.Top + index * 4 + 1;
			}
		}
		/// <summary>
		/// Draws diagonal lines gripper
		/// </summary>
		private static void DrawDiagonalLinesGripper(Graphics g, Rectangle bounds, Color back)
		{
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;


			Pen pen = NGdiCache.SharedPen;
			pen.Color = dark;
			for(;x1 < x2 && y1 < y2; x1+=2, y1+=2)
				g.DrawLine(pen, x1, y2, x2, y1);

		}
		/// <summary>
		/// Draws diagonal lines raised / sunken gripper
		/// </summary>
		private static void DrawDiagonalLinesRaisedSunkenGripper(Graphics g, Rectangle bounds, Color back, bool raised)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;

			Pen pen = NGdiCache.SharedPen;
			for(;x1 < x2 && y1 < y2; x1+=3, y1+=3)
			{
				pen.Color = raised ? light:dark;
				g.DrawLine(pen, x1, y2, x2, y1);

				pen.Color = raised ? dark:light;
				g.DrawLine(pen, x1 + 1, y2, x2, y1 + 1);
				g.DrawLine(pen, x1 + 2, y2, x2, y1 + 2);
			}
		}
		/// <summary>
		/// Draws triangles raised / sunken gripper
		/// </summary>
		private static void DrawTrianglesRaisedSunkenGripper(Graphics g, Rectangle bounds, Color back, bool raised)
		{
			Color light = NColorHelper.InterpolateColors(back, Color.White, 0.9f);
			Color dark  = ControlPaint.Dark(back, DarkColorIntensityIncrement);

			int x1 = bounds.Left;
			int y1 = bounds.Top;
			int x2 = bounds.Right;
			int y2 = bounds.Bottom;

			int index = 1;
			
			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = raised ? dark:light;
			y1 += 2;
			index = 1;
			for(;x2-2 >= x1; index++)
			{
				for(;y1 + 2 <= y2; y1 +=4)
					g.FillRectangle(brush, new Rectangle(x2-2, y1, 2,2));

				x2-=4;
				y1 = bounds.Top + index * 4 + 2;
			}
			

			brush.Color = raised ? light:dark;
			index = 1;
			x2 = bounds.Right;
			y1 = bounds.Top + 1;
			for(;x2-2 >= x1; index++)
			{
				for(;y1 + 2 <= y2; y1 +=4)
					g.FillRectangle(brush, new Rectangle(x2-3, y1, 2,2));

				x2-=4;
				y1 = bounds.Top + index * 4 + 1;
			}
		}
		
		#endregion
	}
}
