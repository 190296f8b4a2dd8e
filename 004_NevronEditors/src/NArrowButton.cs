/*
 * A button that draws a small picture at its right edge: a down arrow, three dots or nothing, with
 * a two-tone vertical divider to its left. Drawing is added from the Paint event, so it comes on
 * top of the normal button face. GetDrawRectangle gives the area left of the picture; derived
 * classes paint their own content there and turn the empty OnClick hook into real behavior. The
 * mouse handlers only invalidate, so the face is redrawn after each hover or release.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	[ToolboxItem(false)]
	public class NArrowButton : Button
	{	
		#region Data Members

		/// <summary>
		/// Inset in pixels from the client edges, used for the bound rectangle and the divider's
		/// top and bottom.
		/// </summary>
		protected int					m_nBorderDistance;

		/// <summary>
		/// Width reserved at the right for the picture. It is computed once in the constructor, so
		/// later changes to m_nBorderDistance do not resize it.
		/// </summary>
		protected int					m_nArrowWidth;

		/// <summary>
		/// When true, OnPaint outlines the GetDrawRectangle area in black.
		/// </summary>
		protected bool					m_bDrawImageBoundRect;

		protected ButtonImageType		m_nButtonImageType;

		
		#endregion


		#region Constructors
		public NArrowButton()
		{
			// mouse over
			this.MouseEnter += new EventHandler(OnMouseEnter);
			this.MouseLeave += new EventHandler(OnMouseLeave);
			this.MouseUp	+= new MouseEventHandler(OnMouseUp);

			// paint
			this.Paint		+= new PaintEventHandler(OnPaint);

			// click
			this.Click		+= new EventHandler(OnClick);

			// defaults
			this.Text					= "";
			// With these defaults m_nArrowWidth is 5 + 11 = 16, so a 100 px wide button keeps x
			// 84..99 for the picture.
			m_nBorderDistance			= 5;
			m_nButtonImageType			= ButtonImageType.Arrow;
			m_bDrawImageBoundRect		= true;

			// calculate the width of the arow
			m_nArrowWidth	= m_nBorderDistance + 11;
		}

		#endregion


		#region Properties
		public bool DrawImageBoundRect
		{
			get{return m_bDrawImageBoundRect;}
			set{m_bDrawImageBoundRect = value;}
		}

		public ButtonImageType ButtonImageType
		{
			get{return m_nButtonImageType;}
			set{m_nButtonImageType = value;}
		}

		#endregion


		#region Protected Methods

		protected virtual void OnMouseEnter(object sender, EventArgs e)
		{
			this.Invalidate();
		}

		protected virtual void OnMouseLeave(object sender, EventArgs e)
		{
			this.Invalidate();
		}
		
		protected virtual void OnMouseUp(object sender, MouseEventArgs e)
		{
			this.Invalidate();
		}
		
		/// <summary>
		/// Each pen is disposed before the next one is made, so at most one pen is alive at a time.
		/// </summary>
		protected virtual void OnPaint(object sender, PaintEventArgs e)
		{
			Rectangle client	= this.ClientRectangle;
			Graphics g			= e.Graphics;

			Rectangle drawRect	= this.GetDrawRectangle();
			Pen pen				= new Pen(Color.Black);

			if (m_bDrawImageBoundRect)
			{
				// draw rectangle
				g.DrawRectangle(pen, drawRect);
			}

			pen.Dispose();

			// Enabled decides the glyph color: black, or ControlDark when disabled. The divider
			// colors stay the same either way.
			switch (this.m_nButtonImageType)
			{
			case ButtonImageType.Arrow:
				
				if (this.Enabled)
					pen = new Pen(Color.Black);
				else
					pen = new Pen(Color.FromKnownColor(KnownColor.ControlDark));

				// The arrow is three stacked lines centered on half the height: 5 px wide, then 3
				// px, then a 1 px tip. On a 100×24 button they span x 88..92 at y 11, x 89..91 at
				// y 12, and x 90 from y 12 to 13.
				Point	start1	= new Point(client.Width - m_nArrowWidth + 4, client.Height / 2 + - 1);
				Point	end1	= new Point(client.Width - m_nArrowWidth + 8, client.Height / 2 + - 1);

				g.DrawLine(pen, start1, end1);
				start1	= new Point(client.Width - m_nArrowWidth + 5, client.Height / 2		);
				end1	= new Point(client.Width - m_nArrowWidth + 7, client.Height / 2		);
				g.DrawLine(pen, start1, end1);
				start1	= new Point(client.Width - m_nArrowWidth + 6, client.Height / 2		);
				end1	= new Point(client.Width - m_nArrowWidth + 6, client.Height / 2 + 1	);
				g.DrawLine(pen, start1, end1);
				pen.Dispose();

				// v Line

				pen		= new Pen(SystemColors.ControlDark);

				// The divider is a ControlDark line at x = Width - m_nArrowWidth + 1 with a
				// ControlLightLight line one pixel to its right, giving a sunken look. Both run
				// from the border inset down to the bottom inset.
				Point stlV1	= new Point(client.Width - m_nArrowWidth + 1, m_nBorderDistance);
				Point endV1	= new Point(client.Width - m_nArrowWidth + 1, client.Height - m_nBorderDistance - 1);
				g.DrawLine(pen, stlV1, endV1);
				pen.Dispose();

				pen		= new Pen(SystemColors.ControlLightLight);

				Point stlV2	= new Point(client.Width - m_nArrowWidth + 2, m_nBorderDistance);
				Point endV2	= new Point(client.Width - m_nArrowWidth + 2, client.Height - m_nBorderDistance - 1);

				g.DrawLine(pen, stlV2, endV2);
				pen.Dispose();
				break;
				
			case ButtonImageType.Dots:
				if (this.Enabled)
					pen = new Pen(Color.Black);
				else
					pen = new Pen(Color.FromKnownColor(KnownColor.ControlDark));

				// The dots sit on the bottom inset line (Height - 5 - 1), 2 px apart starting 4 px
				// into the reserved strip. The divider here ends at that same line.
				int startX	= client.Width - m_nArrowWidth;
				int startY	= client.Height - m_nBorderDistance - 1;

				// draw the dots

				g.DrawEllipse(pen, startX + 4, startY, 1, 1);
				g.DrawEllipse(pen, startX + 6, startY, 1, 1);
				g.DrawEllipse(pen, startX + 8, startY, 1, 1);
				pen.Dispose();

				// v Line
				pen	= new Pen(SystemColors.ControlDark);

				Point stlV	= new Point(startX + 1, m_nBorderDistance);
				Point endV	= new Point(startX + 1, startY);
				g.DrawLine(pen, stlV, endV);
				pen.Dispose();

				pen		= new Pen(SystemColors.ControlLightLight);

				stlV	= new Point(startX + 2, m_nBorderDistance);
				endV	= new Point(startX + 2, startY);
				g.DrawLine(pen, stlV, endV);
				pen.Dispose();

				break;

			case ButtonImageType.None:
				break;
			}
		}

		/// <summary>
		/// Left empty on purpose, as a hook for derived classes.
		/// </summary>
		protected virtual void OnClick(object sender, EventArgs e)
		{

		}
		#endregion


		#region Protected Methods

		/// <summary>
		/// Gives the content area inside the border inset. Example: for a 100×24 client, a non-zero
		/// image type gives (5, 5, 78, 13), which stops left of the 16 px strip. Otherwise the
		/// width grows to 89.
		/// </summary>
		protected Rectangle GetDrawRectangle()
		{
			Rectangle rect;
			Rectangle client = this.ClientRectangle;

			// The comparison is against the enum's zero value, whichever member that is. Only that
			// type gets the full-width rectangle.
			if (this.m_nButtonImageType != default(ButtonImageType))
			{
				rect	= new Rectangle(	client.Left + m_nBorderDistance, 
					client.Top + m_nBorderDistance, 
					client.Width  - m_nBorderDistance - m_nArrowWidth - 1, 
					client.Height - m_nBorderDistance * 2 - 1);
			}
			else
			{
				rect	= new Rectangle(	client.Left + m_nBorderDistance, 
					client.Top + m_nBorderDistance, 
					client.Width - m_nBorderDistance * 2 - 1, 
					client.Height - m_nBorderDistance * 2 - 1);
			}

			return rect;
		}
		#endregion
	}
}
