using System;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Drawing;

using Nevron.UI;
using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Base class for command renderers - provides support for simple commands.
	/// </summary>
	public class NCommandRenderer : NControlRenderer 
	{
		#region Fields



		[NonSerialized]
			internal NCommandParent     m_Parent;
        internal bool               m_HasHoveredCommand;
        internal NDrawImageInfo     m_ImageInfo;
		#endregion

		#region Constructors / Destructor / Initialization

		/// <summary>
		/// Default constructor for the command renderer.
		/// </summary>
		/// <param name="parent">CommandParent that will use this renderer</param>
		public NCommandRenderer(NCommandParent parent) : base (parent)
		{
			m_Parent = parent;
			m_ImageInfo = new NDrawImageInfo();
		}
		#endregion

		#region Draw functions

		/// <summary>
		/// Called when the background for this control must be drawn.
		/// </summary>
		/// <param name="g">Graphics object.</param>
		protected internal override void DrawParentBackground(Graphics g)
		{
			if (m_Parent == null)
				return;

			if (m_Palette.IsXPThemeEnabled)
				DrawXPParentBackground(g);
			else 
				DrawStandardParentBackground(g);

			if (m_Parent.m_bShowCaption != false)
				DrawCaption(g);
		}
		/// <summary>
		/// Called when the border for this control must be drawn.
		/// </summary>
		/// <param name="g">Graphics object.</param>
		protected internal override void DrawParentBorder(Graphics g)
		{
			// m_Pen is shared by all drawing methods, so its color is restored after the border
			// lines are drawn.
			Color c = m_Pen.Color;
			m_Pen.Color = m_Palette.m_ColorTable.m_Control.Dark;
			Rectangle r = m_Parent.ClientRectangle;		
			// Only the bottom and right edges are drawn, one pixel inside the client area, because
			// a line at Bottom or Right would fall outside it.
			g.DrawLine(m_Pen,r.Left,r.Bottom - 1,r.Right,r.Bottom - 1);
			g.DrawLine(m_Pen,r.Right - 1,r.Top,r.Right - 1,r.Bottom - 1);		
			m_Pen.Color = c;
		}

		/// <summary>
		/// Draws the NCommand
		/// </summary>
		/// <param name="comm">NCommand to draw</param>
		/// <param name="g">Graphics to draw in</param>
		public virtual void DrawCommand(NCommand comm, Graphics g)
		{
			// return if the commands haven't been initialized
			if (m_Parent == null )
				return;
			this.UpdateTextBrush(comm);
			// Record whether any command is currently hovered, so later drawing steps can depend
			// on it.
			m_HasHoveredCommand = (m_Parent.m_Commands[CommandState.Hovered] != null);

			// In design mode the designer frame replaces the normal background and border, and the
			// method returns here.
			if (comm.IsDesignMode)
			{
				DrawDesigning(comm,g);
				return;
			}
			
			if (comm.m_Properties.m_bBeginGroup)
				this.DrawSeparator(comm,g);

            // The background and border are drawn only when one of these two flags is set. They
            // are drawn before the image and text so those paint on top.
            bool drawBackground = comm.m_bEnabled || comm.m_bChecked;
			if (drawBackground)
			{
				DrawCommandBackground(comm,g);
				DrawCommandBorder(comm,g);
			}
			if (comm.m_State.m_CurrStyle != CommandStyle.Text)
				this.DrawImage(comm, g);
			if (comm.m_State.m_CurrStyle != CommandStyle.Image)
				this.DrawText(comm,g);
			if (comm.ShouldShowArrow())
				DrawArrow(comm,g);
		}
		/// <summary>
		/// Called when the current commands is beeing designed - used by subclasses.
		/// </summary>
		/// <param name="comm">Command that is beeing designed.</param>
		/// <param name="g">Graphics object</param>
		protected internal virtual void DrawDesigning(NCommand comm,Graphics g)
		{
			if (comm.m_Properties.m_bBeginGroup)
				this.DrawSeparator(comm,g);

            if (comm.m_bEnabled)
				DrawCommandBackground(comm,g);
			if (comm.m_State.m_CurrStyle != CommandStyle.Text)
				this.DrawImage(comm, g);
			if (comm.m_State.m_CurrStyle != CommandStyle.Image)
				this.DrawText(comm,g);
			if (comm.ShouldShowArrow())
				DrawArrow(comm,g);
			// The 2-pixel pen is centered on the rectangle, so inflating by -1 keeps the frame
			// inside the command bounds.
			Pen p = new Pen(SystemColors.ControlText,2);
			Rectangle r = comm.m_State.m_Bounds;
			r.Inflate(-1,-1);
			g.DrawRectangle(p,r);
			p.Dispose();
		}
		/// <summary>
		/// Draws the image of the current command
		/// </summary>
		/// <param name="comm">NCommand whos image we're drawing</param>
		/// <param name="g">Graphics where should the image be drawn</param>
		public virtual void DrawImage(NCommand comm, Graphics g)
		{
			// return if the toolbar isn't initialized
			if (m_Parent == null)
				return;
            Image image = comm.GetImage();
            if (image == null)
            {
                // if the command has no image and there ain't a caption button return 
                if (comm.m_Properties.m_CommonImage == CommonGlyphs.None)
                    return;

                // draw a caption button
                Rectangle r = this.GetImageRect(comm); 
                // Caption glyphs are always drawn 9x9, centered in the image rectangle.
                r = NLayoutHelper.CenterRect(r, new Size(9, 9));

                Color c;
                c = m_Palette.m_ColorTable.m_ControlText.Color;
									
                // A disabled command gets a gray version of the text color. A hovered or pushed
                // command uses the alternate color.
                if (!comm.m_bEnabled)
                    c = NColorHelper.ToGrayScale(c, 0.6f);
                else if(comm.m_State.m_State == CommandState.Hovered || comm.m_State.m_State == CommandState.Pushed)
                    c = m_Palette.m_ColorTable.m_HighlightText.Color;

                switch (comm.m_Properties.m_CommonImage)
                {
                    case CommonGlyphs.Close:
                        NGlyphRenderer.DrawCloseGlyph(g, r, c);
                        break;
                    case CommonGlyphs.Maximize:
                        NGlyphRenderer.DrawMaximizeGlyph(g, r, c);
                        break;
                    case CommonGlyphs.Restore:
                        NGlyphRenderer.DrawRestoreGlyph(g, r, c);
                        break;
                    case CommonGlyphs.Minimize:
                        NGlyphRenderer.DrawMinimizeGlyph(g, r, c);
                        break;
                }

                return;
            }
            // if the command has an image - draw the image
            Rectangle imgRect = GetImageRect(comm);
            
            // shift it down and right
            bool pushed = m_Palette.m_Scheme == ColorScheme.WindowsDefault && comm.m_State.m_State == CommandState.Pushed;
            if (pushed)
                imgRect.Offset(1, 1);

            // The reduced opacity of 0.65 is used only in the default state and never while
            // designing. Otherwise the opacity from the command's own image settings is kept.
            bool useOpacity = comm.m_Properties.m_bFadeImage &&
                comm.m_State.m_State == CommandState.Default;

            if (comm.IsDesignMode)
                useOpacity = false;

            NDrawImageInfo props = comm.m_Properties.m_ImageInfo;
            bool highlight = comm.m_Properties.m_bImageShadow &&
                (comm.m_State.m_State == CommandState.Hovered || comm.m_State.m_State == CommandState.DroppedDown);

            NDrawImageInfo drawInfo = new NDrawImageInfo();
            // A disabled command forces this flag on. Otherwise the command's own setting is used.
            drawInfo.m_Disabled = !comm.m_bEnabled || props.m_Disabled;
            drawInfo.m_Alpha = useOpacity ? 0.65f : props.m_Alpha;
            drawInfo.m_Image = image;
            drawInfo.m_Shadow = highlight || props.m_Shadow;
            drawInfo.m_DestRect = imgRect;
            drawInfo.m_DrawMode = props.m_DrawMode;

            NUIRenderer.DrawImage(g, drawInfo);

            // Clear the local references once the image has been drawn.
            drawInfo.m_Image = null;
            drawInfo = null;
		}
		/// <summary>
		/// Draws the caption of the current command
		/// </summary>
		/// <param name="comm">NCommand whos caption we're drawing.</param>
		/// <param name="g">Graphics where should the image be drawn.</param>
		public virtual void DrawText(NCommand comm, Graphics g)
		{
			// return if the toolbar isn't initialized
			if (m_Parent == null)
				return;

			UpdateStringFormat();
			UpdateTextBrush(comm);

            Rectangle textRect = this.GetTextRect(comm);

			// move the text if the command has been pushed
			bool windef = m_Palette.m_Scheme == ColorScheme.WindowsDefault;
			if (windef && comm.m_State.m_State == CommandState.Pushed)
				textRect.Offset(1,1);

			// libgdiplus puts vertical text in the wrong place, so under Mono it is drawn across in
			// the rectangle turned a quarter right, as Windows draws vertical text.
			if ((m_StringFormat.FormatFlags & StringFormatFlags.DirectionVertical) != 0 && NUIManager.m_bMono)
			{
				GraphicsState state = g.Save();
				g.TranslateTransform(textRect.Right, textRect.Top);
				g.RotateTransform(90);
				m_StringFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical;
				g.DrawString(comm.m_Properties.m_sText,m_Parent.Font,m_Brush,new Rectangle(0,0,textRect.Height,textRect.Width),m_StringFormat);
				m_StringFormat.FormatFlags |= StringFormatFlags.DirectionVertical;
				g.Restore(state);
				return;
			}
			g.DrawString(comm.m_Properties.m_sText,m_Parent.Font,m_Brush,textRect,m_StringFormat);
		}
    
		/// <summary>
		/// Draws the background of the NCommand's g
		/// </summary>
		/// <param name="comm">NCommand whose background we're drawing</param>
		/// <param name="g">Graphics to draw in</param>
		public virtual void DrawCommandBackground(NCommand comm, Graphics g)
		{
			// The WindowsDefault scheme is handled by the theme-based path, and the gradient fills
			// below are skipped.
			if (m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				DrawCommandBackgroundWinDef(comm,g);
				return;
			}
			// get a copy of the state rectangle
			Rectangle bounds = comm.m_State.m_Bounds;
			float fAngle = GradientAngle;

			switch (comm.m_State.m_State)
			{
				case CommandState.Default :			// comm is in default state
					if (comm.m_bChecked)	// draw a fill check back
						FillCheck(g,bounds,fAngle);
					break;
				case CommandState.Hovered :			// mouse is hovering over comm					
					if (comm.m_bChecked)	// draw a fill check back
						FillPush(g,bounds,fAngle);						
					else
						FillHover(g,bounds,fAngle);
					break;
				case CommandState.Pushed :			// the comm is down
					FillPush(g,bounds,fAngle);
					// When the command has an arrow, its arrow area is also filled in the hover
					// style on top of the pushed fill.
					if (comm.ShouldShowArrow())
					{
						bounds = m_Parent.GetArrowRect(comm);
						FillHover(g,bounds,fAngle);
					}
					break;
				case CommandState.DroppedDown :
					FillDefault(g,bounds,fAngle);
					break;
				default :
					break;
			}
		}
		/// <summary>
		/// Called when a command background should be drawn and the currente palette is the 
		/// WindowsDefault ColorScheme. This method is in charge of drawing command background 
		/// in a manner consistent with the current messaging settings.
		/// </summary>
		/// <param name="comm">Command being drawn.</param>
		/// <param name="g">Graphics object.</param>
		protected internal virtual void DrawCommandBackgroundWinDef(NCommand comm, Graphics g)
		{
            Rectangle r = comm.m_State.m_Bounds;
			// When the theme flag is off, no themed background is drawn. Only a dropped-down
			// command gets a plain vertical fill.
			if (!m_Palette.m_ThemeEnabled)
			{
				if (comm.m_State.m_State == CommandState.DroppedDown)
					this.FillDefault(g,r,90);
				return;
			}

			// These values are passed as the state and part to the ToolBar theme class.
			// DroppedDown uses -1 with paint state 0.
			int iState = 1;
			int iPaintState = 0;

			switch (comm.m_State.m_State)
			{
				case CommandState.Default :			// comm is in default state
					if (comm.m_bChecked)				// draw a fill check back
						iPaintState = 5;
					break;
				case CommandState.Hovered :			// mouse is hovering over comm					
					if (comm.m_bChecked)				// draw a fill check back
						iPaintState = 6;
					else
						iPaintState = 2;
					break;
				case CommandState.DroppedDown :
					iState = -1;
					break;
				case CommandState.Pushed :			// the comm is down
					iPaintState = 3;
					break;
			}
			NUxTheme.DrawThemeBackground(WindowClass.ToolBar, g, iState, iPaintState, r);
		}
		/// <summary>
		/// Draws the separator of the current command. 
		/// This method is called only if the command is configured to draw a separator.
		/// </summary>
		/// <param name="comm">NCommand to draw</param>
		/// <param name="g">Graphics to draw in</param>
		public virtual void DrawSeparator(NCommand comm, Graphics g)
		{
			// The separator is skipped when the state flag is set.
			if (comm.m_State.m_bHideSeparator)
				return;

			// get a copy of the state rectangle
			Rectangle r = comm.m_State.m_Bounds;

			Rectangle s = m_Parent.ClientRectangle;
			Rectangle t;
			
			// Despite the names, the first line uses Dark and the line one pixel after it uses
			// LightLight, which gives an etched separator. The lines sit 3 and 4 pixels before the
			// command.
			Color cDark = m_Palette.m_ColorTable.m_Control.LightLight;
			Color cLight = m_Palette.m_ColorTable.m_Control.Dark;

			switch (m_Parent.m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow :
					m_Pen.Color = cLight;
					g.DrawLine(m_Pen,r.Left - 4,4,r.Left - 4,s.Height - 6);
					m_Pen.Color = cDark;
					g.DrawLine(m_Pen,r.Left - 3,4,r.Left - 3,s.Height - 6);
					break;		
				case CommandLayout.VerticalMaxWidth :
				case CommandLayout.VerticalSingleColumn :
					m_Pen.Color = cLight;
					g.DrawLine(m_Pen,4,r.Top - 4,s.Width - 6,r.Top - 4);
					m_Pen.Color = cDark;
					g.DrawLine(m_Pen,4,r.Top - 3,s.Width - 6,r.Top - 3);
					break;
				case CommandLayout.HorizontalWrapping :

					// For wrapping layouts the separator spans only the row or column that holds
					// the command. If no row is found, nothing is drawn.
					NGroupCommandData row = m_Parent.m_Layout.FindCommandInSets(comm);
					if (row == null)
						break;

					t = new Rectangle(row.m_Location, row.m_Size);
					
					m_Pen.Color = cLight;
					g.DrawLine(m_Pen,r.Left - 4,t.Top + 4,r.Left - 4,t.Bottom - 4);
					m_Pen.Color = cDark;
					g.DrawLine(m_Pen,r.Left - 3,t.Top + 4,r.Left - 3,t.Bottom - 4);
					break;

				case CommandLayout.VerticalWrapping :

					NGroupCommandData column = m_Parent.m_Layout.FindCommandInSets(comm);
					if (column == null)
						break;

					t = new Rectangle(column.m_Location, column.m_Size);

					m_Pen.Color = cLight;
					g.DrawLine(m_Pen,t.Left + 3,r.Top - 4,t.Right - 4,r.Top - 4);
					m_Pen.Color = cDark;
					g.DrawLine(m_Pen,t.Left + 3,r.Top - 3,t.Right - 4,r.Top - 3);
					break;
			}
		}
		/// <summary>
		/// Draws the border of the current command.
		/// </summary>
		/// <param name="comm">NCommand to draw.</param>
		/// <param name="g">Graphics to draw in.</param>
		public virtual void DrawCommandBorder(NCommand comm, Graphics g)
		{
			// get a copy of the state rectangle
			Rectangle r = comm.m_State.m_Bounds;
            bool drawBorder = false;
			// This is the default pen color. The branches below may replace it, and only when
			// drawBorder ends up true is anything drawn.
			m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
            if (m_Palette.m_Scheme == ColorScheme.WindowsDefault && m_Palette.m_ThemeEnabled)
            {
                // With the WindowsDefault scheme and the theme flag set, the theme draws the
                // background, so a border is added here only for the dropped-down state.
                drawBorder = comm.m_State.m_State == CommandState.DroppedDown;
            }
            else if (m_Palette.m_Scheme == ColorScheme.WindowsDefault && !m_Palette.m_ThemeEnabled)
            {
                switch (comm.m_State.m_State)
                {
                    case CommandState.Default:
                        {
                            if (comm.m_bChecked)	// draw a fill check back
                                ControlPaint.DrawBorder3D(g, r, Border3DStyle.SunkenOuter);
                            break;
                        }
                    case CommandState.Hovered:
                        if (comm.m_bChecked)	// draw a fill check back
                            ControlPaint.DrawBorder3D(g, r, Border3DStyle.SunkenOuter);
                        else
                            ControlPaint.DrawBorder3D(g, r, Border3DStyle.RaisedInner);
                        break;
                    case CommandState.Pushed:
                        ControlPaint.DrawBorder3D(g, r, Border3DStyle.SunkenOuter);
                        break;
                    case CommandState.DroppedDown:
                        drawBorder = true;
                        break;
                }
            }
            else
            {
                switch (comm.m_State.m_State)
                {
                    case CommandState.Default:
                        {
                            m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
                            if (comm.m_bChecked)	// draw a fill check back
                                drawBorder = true;
                            break;
                        }
                    case CommandState.Pushed:
                    case CommandState.Hovered:
                        drawBorder = true;
                        m_Pen.Color = m_Palette.m_ColorTable.m_HighlightBorder.Color;
                        break;
                    case CommandState.DroppedDown:
                        drawBorder = true;
                        m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
                        break;
                }
            }

            if (!drawBorder)
                return;

            // DrawRectangle paints one pixel past Width and Height, so the rectangle is shrunk by
            // one to keep the border inside the command bounds.
            r.Width -= 1;
            r.Height -= 1;

            if (m_Palette.BlendStyle == BlendStyle.OfficeXP || m_Palette.m_Scheme == ColorScheme.WindowsDefault)
                NUIRenderer.DrawBorder3D(g, r, this.GetBorderStyle(comm), m_Palette.m_ColorTable.m_ControlGradientBegin.Color,
                    m_Pen.Color);
            else
            {
                // The outer line uses the state color and a white line is drawn one pixel inside
                // it, giving a double frame.
                g.DrawRectangle(m_Pen, r);
                r.Inflate(-1, -1);
                m_Pen.Color = Color.White;
                g.DrawRectangle(m_Pen, r);
            }
		}
		/// <summary>
		/// Draws an arrow representing a pulldown etc...
		/// </summary>
		/// <param name="comm">Command whos arrow is beeing drawn.</param>
		/// <param name="g">Graphics.</param>
		public virtual void DrawArrow(NCommand comm, Graphics g)
		{

		}
		#endregion

		#region DrawProtected Functions
		/// <summary>
		/// draws the caption button on the parent, if any
		/// </summary>
		/// <param name="g">Graphics used in the drawing</param>
		protected internal virtual void DrawCaption(Graphics g)
		{
			NCommand c = m_Parent.m_Commands[CommandMeaning.Caption];
			// Reserve room on the right for the caption buttons: one height-sized slot, or two
			// when a caption command exists.
			int caption = m_Parent.m_iCaptionHeight;
			if (c != null)
				caption*=2;

			Color tmp = m_Brush.Color;   
			// The band is one pixel taller than the caption height so it overlaps the edge below
			// it.
			Rectangle r = new Rectangle(0,0,m_Parent.Width, m_Parent.m_iCaptionHeight + 1);			
		
			m_Brush.Color = m_Palette.m_ColorTable.m_Caption.Color;	//commands background color
			g.FillRectangle(m_Brush,r);
			SmoothingMode sm = g.SmoothingMode;

			g.SmoothingMode = SmoothingMode.AntiAlias;

			// The shared string format and smoothing mode are changed only for the caption and are
			// put back at the end of the method.
			StringAlignment sa = m_StringFormat.Alignment;
			m_StringFormat.Alignment = StringAlignment.Near;
			r.Width = m_Parent.Width-caption - 1;

			m_Brush.Color = m_Palette.m_ColorTable.m_CaptionText.Color;

			try 
			{
				// If the Tahoma font cannot be created or used, the caption falls back to the
				// parent's own font.
				Font cap = new Font("Tahoma",m_Parent.Font.SizeInPoints, FontStyle.Bold);
				g.DrawString(m_Parent.ToString(),cap,m_Brush,r,m_StringFormat);
				cap.Dispose();
			}
			catch 
			{
				g.DrawString(m_Parent.ToString(),m_Parent.Font,m_Brush,r,m_StringFormat);
			}
			
			m_StringFormat.Alignment = sa;
			g.SmoothingMode = sm;
		}
		/// <summary>
		/// draws the gripper in the toolbar
		/// </summary>
		/// <param name="g">Graphics used in the drawing</param>
		/// <param name="r">Rectangle in which we should draw the gripper</param>
		protected internal virtual void DrawGripper(Graphics g, Rectangle r)
		{
			Color c1 = m_Palette.m_ColorTable.m_ControlGradientBegin.Color;  //background color - gripper
			Color c2 = NColorHelper.InterpolateColors(c1, Color.White,0.9f);	//white part of the gripper
			Color c3 = NColorHelper.Dark(c1); //dark part of the gripper
			Rectangle gripp;

			switch (m_Parent.m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow :
				case CommandLayout.HorizontalWrapping :
					gripp = new Rectangle(r.Left + 4,r.Top +6,2,2);

					m_Brush.Color = c2;
					// Two dot grids are drawn 4 pixels apart, with the dark set offset one pixel
					// up and left from the light set. Dots stop about 5 to 6 pixels before the far
					// edge.
					while (gripp.Y < m_Parent.Height -5)
					{
						g.FillRectangle(m_Brush,gripp);
						gripp.Offset(0,4);
					}
					gripp = new Rectangle(r.Left + 3,r.Top +5,2,2);
					m_Brush.Color = c3;
					while (gripp.Y < m_Parent.Height -6)
					{
						g.FillRectangle(m_Brush,gripp);
						gripp.Offset(0,4);
					}
					break;
				case CommandLayout.VerticalMaxWidth :
				case CommandLayout.VerticalSingleColumn :
				case CommandLayout.VerticalWrapping :
					gripp = new Rectangle(r.Left + 5,r.Top + 5,2,2);
					m_Brush.Color = c2;
					while (gripp.X < m_Parent.Width-5)
					{
						g.FillRectangle(m_Brush,gripp);						
						gripp.Offset(4,0);
					}
					gripp = new Rectangle(r.Left + 4,r.Top +4,2,2);
					m_Brush.Color = c3;
					while (gripp.X < m_Parent.Width-5)
					{
						g.FillRectangle(m_Brush,gripp);						
						gripp.Offset(4,0);
					}
					break;
			}
		}
		/// <summary>
		/// draws the "drag" mark on the parent - mark which is displayed when a command is
		/// dragged over a toolbar and tells where the command should be dropped
		/// </summary>
		/// <param name="g">Graphics used in the drawing</param>
		/// <param name="r">Rectangle in which we should draw the mark</param>
		protected internal virtual void DrawDragMark(Graphics g, Rectangle r)
		{
			// For layouts not listed in the switch, all eight points stay at (0,0) and the polygon
			// draws nothing.
			Point[] po = new Point[8];

			switch (m_Parent.m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow :
				case CommandLayout.HorizontalWrapping :
					po[0] = new Point(r.Left,r.Top);
					po[1] = new Point(r.Left + 2,r.Top + 2);
					po[2] = new Point(r.Left + 2,r.Bottom - 3);
					po[3] = new Point(r.Left - 1,r.Bottom);
					po[4] = new Point(r.Right,r.Bottom);
					po[5] = new Point(r.Right - 2,r.Bottom - 3);
					po[6] = new Point(r.Right - 2,r.Top + 2);
					po[7] = new Point(r.Right,r.Top);
					break;
				case CommandLayout.VerticalMaxWidth :
				case CommandLayout.VerticalSingleColumn :
				case CommandLayout.VerticalWrapping :
					po[0] = new Point(r.Left,r.Top-1);
					po[1] = new Point(r.Left,r.Bottom);
					po[2] = new Point(r.Left + 2,r.Bottom - 2);
					po[3] = new Point(r.Right - 2,r.Bottom - 2);
					po[4] = new Point(r.Right,r.Bottom);
					po[5] = new Point(r.Right,r.Top - 1);
					po[6] = new Point(r.Right - 3,r.Top + 2);
					po[7] = new Point(r.Left + 3,r.Top + 2);
					break;
			}
			g.FillPolygon(SystemBrushes.ControlText,po);
		}

		/// <summary>
		/// calculates the command's text rectangle and returns it
		/// </summary>
		 /// <param name="comm">NCommand</param>
		/// <returns>The text rectangle of the command</returns>
		protected internal virtual Rectangle GetTextRect(NCommand comm)
		{
			return Rectangle.Empty;
		}
		/// <summary>
		/// calculates the toolbar's gripper's rectangle and returns it
		/// </summary>
		/// <returns>The gripper's Rectangle</returns>
		protected internal virtual Rectangle GetGripperRect()
		{
			// Layouts that are not listed return Rectangle.Empty.
			Rectangle gripp = Rectangle.Empty;
			switch (m_Parent.m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow :
				case CommandLayout.HorizontalWrapping :
					gripp = new Rectangle(0,0,m_Parent.m_iGripperSize,m_Parent.Height);
					break;
				case CommandLayout.VerticalMaxWidth :
				case CommandLayout.VerticalSingleColumn :
				case CommandLayout.VerticalWrapping :
					gripp = new Rectangle(0,0,m_Parent.Width,m_Parent.m_iGripperSize);
					break;
			}
			return gripp;			
		}

		/// <summary>
		/// Calculates the NCommand's image's rectangle and returns it.
		/// </summary>
		 /// <param name="comm">NCommand whose button rectangle we are calculating.</param>
		/// <returns>The computed button rectangle.</returns>
		protected internal virtual Rectangle GetImageRect(NCommand comm)
		{
			return Rectangle.Empty;
		}
				
		/// <summary>
		/// update the textbrush color according to the current button state
		/// </summary>
		///<param name="comm">NCommand whose button rectangle we are calculating</param>
		protected internal virtual void UpdateTextBrush(NCommand comm)
		{
			if (!comm.m_bEnabled)
			{
				m_Brush.Color = NColorHelper.ToGrayScale(m_Palette.m_ColorTable.m_ControlText.Color, 0.6f);
				return;
			}
			bool xpDef = m_Palette.m_Scheme == ColorScheme.WindowsDefault;
			switch (comm.m_State.m_State)
			{
				case CommandState.Default :			// comm is in default state
					m_Brush.Color = m_Palette.m_ColorTable.m_ControlText.Color;
					break;
				case CommandState.Hovered :			// mouse is hovering over comm					
					m_Brush.Color = xpDef ? m_Palette.m_ColorTable.m_ControlText.Color : m_Palette.m_ColorTable.m_HighlightText.Color;
					break;
				case CommandState.Pushed :			// the comm is down					
					m_Brush.Color = xpDef ? m_Palette.m_ColorTable.m_ControlText.Color : m_Palette.m_ColorTable.m_HighlightText.Color;
					break;
				case CommandState.DroppedDown :
					m_Brush.Color = m_Palette.m_ColorTable.m_ControlText.Color;
					break;
			}			
		}	

		/// <summary>
		/// updates the stringFormat of the current command
		/// </summary>
		protected internal virtual void UpdateStringFormat ()
		{
			switch (m_Parent.m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow :
				case CommandLayout.HorizontalWrapping :
				case CommandLayout.VerticalMaxWidth :
					// Horizontal layouts, and VerticalMaxWidth, clear the vertical text flag. The
					// narrow vertical layouts set it and align text near the start.
					m_StringFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical;
					break;

				case CommandLayout.VerticalSingleColumn :
				case CommandLayout.VerticalWrapping :
					m_StringFormat.FormatFlags |= StringFormatFlags.DirectionVertical;
					m_StringFormat.Alignment = StringAlignment.Near;
					break;
			}
		}
		/// <summary>
		/// draws the parent's background using standard coloring
		/// </summary>
		/// <param name="g">Graphics used in the drawing</param>
		protected virtual void DrawStandardParentBackground(Graphics g)
		{
			LinearGradientMode gradientMode = LinearGradientMode.Vertical;

			int n = 0;
			// When the caption is shown, the gradient starts below the caption height.
			if (m_Parent.m_bShowCaption != false)
				n +=m_Parent.m_iCaptionHeight;
			switch (m_Parent.m_CommandLayout)
			{
				case CommandLayout.VerticalSingleColumn	:
				case CommandLayout.VerticalWrapping		:
					gradientMode = LinearGradientMode.Horizontal;
					break;
			}
			Rectangle r = new Rectangle (0,n,m_Parent.Width,m_Parent.Height);

			// A zero-size rectangle would make the LinearGradientBrush constructor throw.
			if (r.Width == 0 || r.Height == 0)
				return;

			if (m_Palette.m_Scheme == ColorScheme.WindowsDefault && !m_Palette.m_ThemeEnabled)
			{
				// With the WindowsDefault scheme and the theme flag off, a flat blend of two
				// system colors is used instead of a gradient.
				m_Brush.Color = NColorHelper.CalculateColor(SystemColors.Control,SystemColors.ControlLightLight,190);
				g.FillRectangle(m_Brush,r);
			}
			else
			{
				Color gradientStart	= m_Palette.m_ColorTable.m_ControlGradientBegin.Color;
				Color gradientEnd	= m_Palette.m_ColorTable.m_ControlGradientEnd.Color;
				LinearGradientBrush gradientBrush = new LinearGradientBrush(r,gradientStart,gradientEnd,gradientMode);					
				gradientBrush.Blend = m_Blend;
				g.FillRectangle(gradientBrush,r);				
				gradientBrush.Dispose();
			}
		}

		/// <summary>
		/// draws the parent's background using XP themes
		/// </summary>
		/// <param name="g">Graphics used in the drawing</param>
		protected virtual void DrawXPParentBackground(Graphics g)
		{
			Rectangle r = m_Parent.ClientRectangle;
			// Inside a toolbar dock, the dock's own themed background is drawn through. Otherwise
			// a Rebar theme part is used.
			bool isInToolbarDock = m_Parent.Parent is NToolbarDock;
			
			if (isInToolbarDock)
				NUxTheme.DrawThemeParentBackground(m_Parent,g,r);
			else
				NUxTheme.DrawThemeBackground(WindowClass.Rebar, g, 6, 1, r);			
		}
		#endregion

		protected override void Dispose(bool disposing)
		{
			// Clearing the parent makes the drawing methods that check m_Parent return early after
			// disposal.
			if (disposing)
				m_Parent = null;

			base.Dispose(disposing);
		}

        internal BorderStyle3D GetBorderStyle(NCommand comm)
        {
            return BorderStyle3D.RaisedOuter;
        }

        #region incorporated from old NCommandRendered class

        internal void DrawChevron(Graphics g, NMenuBarPendant comm)
        {
            if (comm.IsFloating())
            {
                DrawFloatingChevron(g, comm);
                return;
            }

            Rectangle r = comm.m_State.m_Bounds;

            // A LinearGradientBrush cannot be built on a rectangle with zero width or height, so
            // empty chevrons are skipped.
            if (r.Width == 0 || r.Height == 0)
                return;

            // Save the graphics state before clipping to the chevron path, and restore it after
            // the fill. The arrows drawn afterwards must not be limited by that clip.
            GraphicsState savedState = g.Save();
            g.SetClip(comm.m_Path);
            
            float angle = GradientAngle;

            Color lightColor = Color.Empty;
            Color darkColor = Color.Empty;

            // States not listed here, such as Pushed, leave both colors as Color.Empty, so the
            // gradient is transparent.
            switch (comm.m_State.m_State)
            {
                case CommandState.Default:
                    lightColor = m_Palette.m_ColorTable.m_ControlGradientEnd.Color;
                    darkColor = m_Palette.m_ColorTable.m_Control.Dark;
                    break;
                case CommandState.Hovered:
                    lightColor = m_Palette.m_ColorTable.m_HotGradientBegin.Color;
                    darkColor = m_Palette.m_ColorTable.m_HotGradientEnd.Dark;
                    break;
                case CommandState.DroppedDown:
                    lightColor = m_Palette.m_ColorTable.m_PressedGradientBegin.Color;
                    darkColor = m_Palette.m_ColorTable.m_PressedGradientEnd.Dark;
                    break;
            }

            LinearGradientBrush brush = new LinearGradientBrush(r,
                lightColor, darkColor, angle);
            g.FillRectangle(brush, r);
            brush.Dispose();
            g.Restore(savedState);
            
            // call the other version
            this.DrawChevronArrows(g, comm);
        }
        internal void DrawFloatingChevron(Graphics g, NMenuBarPendant comm)
        {
            Rectangle r = comm.m_State.m_Bounds;
            
            ColorScheme m = m_Palette.m_Scheme;

            // The floating chevron uses the normal command background and border, then sets the
            // brush color that the arrows will use.
            DrawCommandBackground(comm, g);
            DrawCommandBorder(comm, g);

            switch (comm.m_State.m_State)
            {
                case CommandState.Default:
                    m_Brush.Color = m_Palette.m_ColorTable.m_CaptionText.Color;
                    break;
                case CommandState.Hovered:
                case CommandState.DroppedDown:
                    m_Brush.Color = m_Palette.m_ColorTable.m_ControlText.Color;
                    break;
            }

            // call the simple version
            this.DrawChevronArrows(g, comm);
        }

        internal void DrawChevronArrows(Graphics g, NMenuBarPendant comm)
        {
            // get the bounding rectangle of the command
            Rectangle r = comm.m_State.m_Bounds;
            Rectangle r2 = r;
            bool floating = comm.IsFloating();
            r2.Inflate(-3, -3);
            
            if (floating)
            {
                int n = r2.Width;
                // Keep the arrow width even so it halves exactly. For example, with r2 width 15
                // this gives n = 14, so the arrow is 14 wide and 7 high and is moved down by 14 /
                // 3 = 4.
                if (n % 2 != 0) n--;
                r2.Width = n;
                r2.Height = n / 2;
                r2.Y += (n / 3);
                r2.X += 1;

                // draw a down arrow
                DrawArrow(g, r2,Direction.Right);
            }
            else
            {
                bool vertical = comm.IsVertical();

                Direction arrowDir = vertical ? Direction.Top : Direction.Right;

                if (vertical)
                {
                    // For vertical layout the arrow points North and is half as wide as it is
                    // high. Example: r2 height 17 becomes 16, so the width is 8.
                    int n = r2.Height;
                    if (n % 2 != 0) n--;
                    r2.Height = n;
                    r2.Width = n / 2;
                    // X is computed from r.Width only, not from r.Left, so it is measured from 0.
                    // This places the arrow 4 pixels inside the right edge only while the
                    // rectangle starts at x = 0.
                    r2.X = r.Width - r2.Width - 4;
                }
                else
                {
                    // For horizontal layout the arrow is half as high as it is wide and sits 4
                    // pixels above the bottom of r.
                    int n = r2.Width;
                    if (n % 2 != 0) n--;
                    r2.Width = n;
                    r2.Height = n / 2;
                    r2.Y = r.Height - r2.Height - 4;
                    r2.X += 1;
                }

                // draw a down arrow
                r2.Offset(1, 1);
                m_Brush.Color = Color.White;
                DrawArrow(g, r2, arrowDir);

                r2.Offset(-1, -1);
                m_Brush.Color = Color.Black;
                DrawArrow(g, r2, arrowDir);

                // These two lines are one pixel apart, white then black, and run beside the arrow,
                // giving the same raised look as the arrow pair.
                m_Pen.Color = Color.White;

                if (vertical)
                    g.DrawLine(m_Pen, r2.Left - 2, r2.Top + 1, r2.Left - 2, r2.Bottom);
                else
                    g.DrawLine(m_Pen, r2.Left, r2.Y - 2, r2.Right - 1, r2.Y - 2);

                m_Pen.Color = Color.Black;

                if (vertical)
                    g.DrawLine(m_Pen, r2.Left - 3, r2.Top + 1, r2.Left - 3, r2.Bottom);
                else
                    g.DrawLine(m_Pen, r2.Left, r2.Y - 3, r2.Right - 1, r2.Y - 3);

                // The extra pairs of small arrows (4x2 or 2x4) are drawn near both ends of the
                // chevron only when this flag is set. Each pair uses the same white-then-black
                // shadow order.
                if (comm.m_bHasHiddenCommands)
                {
                    if (vertical)
                    {
                        arrowDir = Direction.Right;

                        r2 = new Rectangle(r.Left + 4, r.Top + 4, 4, 2);
                        r2.Offset(1, 1);
                        m_Brush.Color = Color.White;
                        DrawArrow(g, r2, arrowDir);

                        r2.Offset(-1, -1);
                        m_Brush.Color = Color.Black;
                        DrawArrow(g, r2, arrowDir);

                        r2 = new Rectangle(r.Left + 4, r.Bottom - 5, 4, 2);
                        r2.Offset(1, 1);
                        m_Brush.Color = Color.White;
                        DrawArrow(g, r2, arrowDir);

                        r2.Offset(-1, -1);
                        m_Brush.Color = Color.Black;
                        DrawArrow(g, r2, arrowDir);
                    }
                    else
                    {
                        arrowDir = Direction.Top;

                        r2 = new Rectangle(r.Left + 3, r.Top + 4, 2, 4);
                        r2.Offset(1, 1);
                        m_Brush.Color = Color.White;
                        DrawArrow(g, r2, arrowDir);

                        r2.Offset(-1, -1);
                        m_Brush.Color = Color.Black;
                        DrawArrow(g, r2, arrowDir);

                        r2 = new Rectangle(r.Right - 5, r.Top + 4, 2, 4);
                        r2.Offset(1, 1);
                        m_Brush.Color = Color.White;
                        DrawArrow(g, r2, arrowDir);

                        r2.Offset(-1, -1);
                        m_Brush.Color = Color.Black;
                        DrawArrow(g, r2, arrowDir);
                    }					
                }
            }
        }

        internal float GradientAngle
        {
            get
            {
                // With no parent, the default angle is 90, a vertical gradient. The narrow
                // vertical layouts use 0.
                if (m_Parent == null)
                    return 90;

                switch (m_Parent.m_CommandLayout)
                {
                    case CommandLayout.HorizontalSingleRow:
                    case CommandLayout.HorizontalWrapping:
                    case CommandLayout.VerticalMaxWidth:
                        return 90;
                    default:
                        return 0;
                }
            }
        }
        #endregion
	}
}
