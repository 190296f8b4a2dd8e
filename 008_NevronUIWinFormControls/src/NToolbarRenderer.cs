/*
 * Places the image, text and drop-down arrow inside each command's hit rectangle for the current
 * toolbar layout, and paints the arrow, the parent background and the border. GetTextRect builds
 * on GetImageRect, so text follows the image. DrawArrow takes its area from the parent's
 * GetArrowRect. The arrow StringFormat belongs to each renderer, while the glyph font is static
 * and shared by all instances.
 */
using System;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;
using Drawing2D = System.Drawing.Drawing2D;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Renders commands hosted in toolbars.
	/// </summary>
	public class NToolbarRenderer : NCommandRenderer
	{
		public NToolbarRenderer(NCommandParent parent):base( parent )
		{
			// Centring on both axes keeps the glyph in the middle of the arrow rectangle.
			m_ArrowFormat = new StringFormat();
			m_ArrowFormat.Alignment = StringAlignment.Center;
			m_ArrowFormat.LineAlignment = StringAlignment.Center;
		}
		/// <summary>The arrow glyph font ("6" in Marlett is the down arrow) and its centred format.</summary>
		internal static Font m_ArrowFont = new Font("Marlett", 8f);
		internal StringFormat m_ArrowFormat;
		#region Overriden Methods
		/// <summary>
		/// Returns empty for image-only commands. In horizontal layouts the text is centred between
		/// the image's right edge and the hit rectangle's right edge less the arrow. Example: image
		/// right 24, hit right 100, text width 40 and arrow 10 give x = 24 + 26/2 = 37.
		/// </summary>
		protected internal override Rectangle GetTextRect (NCommand comm)
		{
			if( comm.m_State.m_CurrStyle == CommandStyle.Image)
				return Rectangle.Empty;

			Rectangle imageRect = GetImageRect(comm);
			Rectangle rortho = comm.m_State.m_HitRect;
			bool hasArrow = comm.HasDropDownArrow();
			int iArrowWidth = hasArrow ? m_Parent.m_iArrowWidth : 0;
			// Without an image, a zero-size rectangle at the hit rectangle's top-left corner makes
			// the centring start from the command's own edge.
			if( imageRect == Rectangle.Empty)
			{
				imageRect.X = comm.m_State.m_HitRect.Left;
				imageRect.Y = comm.m_State.m_HitRect.Top;
			}
			CommandLayout layout = m_Parent.m_CommandLayout;
			int x = 0;
			int y = 0;
			int w = 0;
			int h = 0;
			Size orfToret = comm.m_State.m_TextSize;
			switch( layout)
			{
				case CommandLayout.HorizontalSingleRow:
				case CommandLayout.HorizontalWrapping:
				case CommandLayout.VerticalMaxWidth:
					x = imageRect.Right + (rortho.Right - orfToret.Width - imageRect.Right - iArrowWidth) / 2;
					y = comm.m_State.m_HitRect.Top;
					w = orfToret.Width;
					h = comm.m_State.m_HitRect.Height;
					break;
				case CommandLayout.VerticalSingleColumn:
				case CommandLayout.VerticalWrapping:
					Rectangle r = comm.m_State.m_HitRect;
					x = r.Left - 2;
					// In vertical layouts the text width serves as the height, centred below the
					// image.
					y = imageRect.Bottom + (rortho.Bottom - orfToret.Width - imageRect.Bottom) / 2;
					w = comm.m_State.m_HitRect.Width;
					if( hasArrow )
						w -= m_Parent.m_iArrowWidth;
					h = orfToret.Width;
					break;
			}
			return new Rectangle(x,y,w,h);
		}
		/// <summary>
		/// Returns empty for text-only commands or when there is no image. The image cell is at
		/// least the icon size plus 4 on each axis. Example: icon 16x16, m_ImageSize 20x20 and hit
		/// height 24 give x = 3 and y = 4.
		/// </summary>
		protected internal override Rectangle GetImageRect(NCommand comm)
		{
			// check if there is an image
			Image img = comm.GetImage();
			if( comm.m_State.m_CurrStyle == CommandStyle.Text || 
				img == null)
				return Rectangle.Empty;
			NCommandParent parent = m_Parent;
			Size orfCimage = parent.m_ImageSize;
			CommandLayout layout = parent.m_CommandLayout;
			Rectangle rortho = comm.m_State.m_HitRect;
			Size orfToret = parent.m_ISize;
			orfCimage.Width = System.Math.Max(orfCimage.Width,orfToret.Width + 4);
			orfCimage.Height = System.Math.Max(orfCimage.Height,orfToret.Height + 4);
			int x = 0, y = 0;
			bool hasArrow = comm.HasDropDownArrow();
			int iArrowWidth = hasArrow ? m_Parent.m_iArrowWidth : 0;

			switch( layout)
			{
				case CommandLayout.HorizontalSingleRow:
				case CommandLayout.HorizontalWrapping:
				case CommandLayout.VerticalMaxWidth:
					x = (orfCimage.Width - orfToret.Width) / 2 + 1;
					y = (rortho.Height - orfToret.Height) / 2;
					break;
				case CommandLayout.VerticalSingleColumn:
				case CommandLayout.VerticalWrapping:
					x = (rortho.Width - orfToret.Width - iArrowWidth) / 2;
					y = (orfCimage.Height - orfToret.Height) / 2 + 1;
					break;
			}
			int xp = comm.m_State.m_HitRect.Left + x;
			int yp = comm.m_State.m_HitRect.Top + y;
			return new Rectangle(new Point(xp,yp),orfToret);
		}
		public override void DrawArrow(NCommand comm, Graphics g)
		{
			// The format is reused on every call, so the vertical flag is cleared before each
			// draw.
			m_ArrowFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical;
			// draw the arrow
			Rectangle rArrow = m_Parent.GetArrowRect(comm);
			Rectangle r = rArrow;
			r.Inflate (-1,-1);

			bool arrowChanged = false;
			CommandState state = comm.m_State.m_State;
			switch(state)
			{
				case CommandState.Pushed:
				case CommandState.Hovered:
					if( state == CommandState.Hovered)
					{
						// A hovered command gets the pushed fill under its arrow only while the
						// parent timer runs.
						if( m_Parent.m_Timer.Enabled )
							FillPush(g,r,0);
					}
					arrowChanged = true;
					// The separator beside the arrow is drawn for pushed and hovered commands,
					// except with an Office2000 palette that has its theme enabled.
					if( m_Palette.m_PaletteMode == PaletteMode.Office2000 &&
						m_Palette.m_ThemeEnabled)
						arrowChanged = false;
					break;
			}
			CommandLayout layout = m_Parent.m_CommandLayout;
			if( layout == CommandLayout.VerticalMaxWidth)
			{
				Rectangle arrowRec = rArrow;
				arrowRec.Inflate( -2, 0);
				float w = arrowRec.Width;
				float h = arrowRec.Height;
				// The arrow is sized from 3/5 of the inset width and its side is made even.
				// Example: width 14 inset to 10 gives s = 6, offx = 2, and with height 24 offy =
				// 6, so the arrow is 6x12.
				float s = 3f * w / 5f;
				float offx = (float)System.Math.Round( ( w - s ) / 2f );
				float offy = (float)System.Math.Round( ( h - 2f * s ) / 2f );
				arrowRec.X += (int)offx;
				arrowRec.Y += (int)offy;
				int aws = (int)System.Math.Round(s);
				if( aws %2 != 0 )
					aws--;
				arrowRec.Width = aws;
				arrowRec.Height = 2 * aws;
				NUIRenderer.DrawArrow( g, arrowRec, Direction.Right, m_Brush.Color, true);
			}
			else
			{
				g.DrawString("6",m_ArrowFont,m_Brush,rArrow,m_ArrowFormat);
			}
			if(!arrowChanged || comm.m_Properties.m_DropDownBehaviour == DropDownBehaviour.AlwaysDropDown)
				return;
			// Office2000 uses a two-pixel bevel, light then dark when pushed and dark then light
			// otherwise. Other modes draw one line with the pen's current colour.
			if( m_Palette.m_PaletteMode == PaletteMode.Office2000)
			{
				if(comm.m_State.m_State == CommandState.Pushed)
				{
					m_Pen.Color = NColorHelper.LightLight(m_Palette.m_ColorTable.m_Control.Color);
					g.DrawLine (m_Pen,rArrow.Left,rArrow.Top,rArrow.Left,rArrow.Bottom-2);
					// v
					m_Pen.Color = NColorHelper.Dark(m_Palette.m_ColorTable.m_Control.Color);
					g.DrawLine (m_Pen,rArrow.Left+1,rArrow.Top,rArrow.Left+1,rArrow.Bottom-2);
				}
				else
				{
					// h
					m_Pen.Color = NColorHelper.Dark(m_Palette.m_ColorTable.m_Control.Color);
					g.DrawLine (m_Pen,rArrow.Left,rArrow.Top,rArrow.Left,rArrow.Bottom-2);
					m_Pen.Color = m_Palette.m_ColorTable.m_Control.LightLight;
					g.DrawLine (m_Pen,rArrow.Left+1,rArrow.Top,rArrow.Left+1,rArrow.Bottom-2);
				}
			}
			else
			{
				g.DrawLine (m_Pen,rArrow.Left,rArrow.Top + 1,rArrow.Left,rArrow.Bottom-2);				
			}
		}
		protected internal override void DrawParentBackground(Graphics g)
		{
			if( m_Palette.IsXPThemeEnabled )
			{
				base.DrawParentBackground (g);
				return;
			}
			bool toolbar = ((m_Parent.Parent as NToolbarDock) != null);
			bool draw = (m_Parent.m_CommandLayout == CommandLayout.HorizontalWrapping) && toolbar;
			// The gradient is used only for a horizontally wrapping toolbar inside an NToolbarDock
			// that has at least one command group. Any other case uses the base background.
			if(!draw  || m_Parent.m_CommandLayout == CommandLayout.HorizontalWrapping && m_Parent.m_Layout.m_CommandGroups.List.Count == 0)
			{
				base.DrawParentBackground (g);
				return;
			}
			NGroupCommandData r;
			Size s = m_Parent.Size;
			Rectangle rec;
			Rectangle rb;
			Drawing2D.LinearGradientBrush br;
			Drawing2D.LinearGradientMode m = Drawing2D.LinearGradientMode.Vertical;
			int count;
			int i;
			for( count = m_Parent.m_Layout.m_CommandGroups.List.Count,i = 0; i < count; i++)
			{
				r = (m_Parent.m_Layout.m_CommandGroups.List[i]) as NGroupCommandData;
				rec = new Rectangle(0,r.m_Location.Y,s.Width,r.m_Size.Height);
				// Each row is kept at least 1x1 because LinearGradientBrush rejects a zero-sized
				// rectangle. The brush area is enlarged by 1 so the gradient ends fall outside the
				// filled row.
				rec.Width = System.Math.Max (rec.Width,1);
				rec.Height = System.Math.Max (rec.Height,1);
				rb = rec;
				rb.Inflate(1,1);
				
				br = new Drawing2D.LinearGradientBrush(rb,
					m_Palette.m_ColorTable.m_3DHighlight.Color,
					m_Palette.m_ColorTable.m_3DDark.Color,
					m);
				br.Blend = m_Blend;
				g.FillRectangle (br,rec);
				br.Dispose();
			}
			// The highlight line sits below the grip ticket when there is a grip. A second
			// highlight line at y = 1 and a dark line at the bottom frame the toolbar.
			int toff = 1;
			if( m_Parent.m_HasGrip)
			{
				toff += m_Parent.m_GripTicketSize;
			}
			m_Pen.Color = m_Palette.m_ColorTable.m_3DHighlight.Color;
			g.DrawLine (m_Pen,0,toff,m_Parent.Width,toff);
			g.DrawLine (m_Pen,0,1,m_Parent.Width,1);
			m_Pen.Color = m_Palette.m_ColorTable.m_3DDark.Color;
			g.DrawLine (m_Pen,0,m_Parent.Height - 1,m_Parent.Width,m_Parent.Height - 1);			
		}
		protected internal override void DrawParentBorder(Graphics g)
		{
			if( m_Palette.IsXPThemeEnabled )
				return;
			NToolbar toolbar = m_Parent as NToolbar;
			// A docking toolbar with DockStyle.None gets no border, and neither does any toolbar
			// under an XP theme.
			if( toolbar is NDockingToolbar )
			{
				if( ((NDockingToolbar)toolbar).m_DockStyle == DockStyle.None )
					return;
			}
			base.DrawParentBorder (g);
		}
		#endregion
	}
}
