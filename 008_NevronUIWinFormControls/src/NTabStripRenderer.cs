/*
 * Paints the tabs of a tab strip and its scroll, drop-down and close arrow buttons with GDI+.
 * DrawTab is the entry point: UpdateFromTab first caches the tab, its bounds, the gradient angle
 * and the text direction in fields, and the background, text, image, border and focus steps that
 * follow read those fields rather than the tab. When the palette scheme is WindowsDefault, DrawTab
 * switches to the WinDef variants, which use ControlPaint 3D edges or, when XP themes are enabled,
 * NUxTheme backgrounds. Each step picks its shape from the tab style and the strip's alignment.
 * The pen, brush and string format are shared and recoloured on every call, so each step sets its
 * own colours before drawing.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	public partial class NTabStripRenderer : NControlRenderer
	{
		/// <summary>
		/// Gradient angle for tab backgrounds and arrow-button hover fills, set in UpdateFromTab
		/// from the strip alignment. GDI+ measures it clockwise from the x-axis, so the gradient
		/// starts at the tab's inner edge: bottom for Top, top for Bottom, right for Left, left for
		/// Right.
		/// </summary>
		protected float		m_fBrushAngle;
		/// <summary>
		/// Tab being painted, cached by UpdateFromTab. On a null tab it keeps the previous tab.
		/// </summary>
		protected NTab		m_Tab;
		/// <summary>
		/// Outer bounds of the current tab: the bounds of its path for Standard style, otherwise
		/// its bounding rectangle.
		/// </summary>
		protected Rectangle	m_TabBounds;
		/// <summary>
		/// Text rectangle recomputed by UpdateTextTransform with width and height swapped for
		/// rotated text.
		/// </summary>
		protected Rectangle	m_TextBounds;
		protected Matrix	m_TextTransform;
		/// <summary>
		/// Text rotation chosen by UpdateTextTransform: 0, 900 or -900, depending on alignment and
		/// orientation.
		/// </summary>
		internal int		m_TextAngle;
		internal int		m_nReserved1;
		internal int		m_nReserved2;

		/// <summary>
		/// Smallest width or height a text rectangle must have before ShouldDrawText allows
		/// drawing.
		/// </summary>
		static int c_TextMinSize = 1;
		public NTabStripRenderer()
		{
			// Tab captions are single-line and centred both ways, and are cut with an ellipsis
			// when too long. UpdateFromTab later sets or clears only the DirectionVertical flag on
			// top of NoWrap.
			this.m_StringFormat.Alignment = StringAlignment.Center;
			this.m_StringFormat.LineAlignment = StringAlignment.Center;
			this.m_StringFormat.Trimming = StringTrimming.EllipsisCharacter;
			this.m_StringFormat.FormatFlags = StringFormatFlags.NoWrap;

			m_fBrushAngle			= 0;
			m_TabBounds				= Rectangle.Empty;
			// Empty transform matrix, allocated once per renderer.
			m_TextTransform			= new Matrix();
		}

		/// <summary>
		/// Creates the palette
		/// </summary>
		protected override void CreatePaletteCore()
		{
			// Tabs use a plain NUIPalette, whose colour table feeds every colour lookup below.
			m_Palette = new NUIPalette();
		}

		/// <summary>
		/// Invoked on DrawTab
		/// </summary>
		/// <param name="tab"></param>
		protected virtual void UpdateFromTab(NTab tab)
		{
			// A null tab leaves all cached fields unchanged. DrawTab also returns right after this
			// call, so nothing is drawn for it.
			if(tab == null)
				return;


			m_Tab				= tab;
			// Standard tabs have a shaped path, so their bounds come from the path rounded to
			// whole pixels. The other styles use the plain bounding rectangle.
			if(m_Tab.m_Info.Style == TabStyle.Standard)
				m_TabBounds	= Rectangle.Round(m_Tab.m_Path.GetBounds());
			else 
				m_TabBounds	= m_Tab.m_BoundingRect;

			// The string format is shared across tabs, so every alignment case sets or clears
			// DirectionVertical explicitly. Otherwise the previous tab's direction would carry
			// over. An alignment outside these four leaves both the flag and m_fBrushAngle as they
			// were.
			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:

					switch (this.m_Tab.m_Info.TextOrientation)
					{
						// On horizontal strips, Automatic means horizontal text.
						case TextOrientation.Automatic:
						case TextOrientation.Horizontal:
							this.m_StringFormat.FormatFlags&= ~StringFormatFlags.DirectionVertical; 
							break;
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							this.m_StringFormat.FormatFlags |= StringFormatFlags.DirectionVertical; 
							break;
					}
					// Top gets 270 (gradient points up) and Bottom gets 90 (points down).
					this.m_fBrushAngle = 
						this.m_Tab.m_Info.MenuAlignment == TabAlign.Top ? 270 : 90;
					break;

				case TabAlign.Left:
				case TabAlign.Right:

					switch (this.m_Tab.m_Info.TextOrientation)
					{
						// On vertical strips, Automatic means vertical text.
						case TextOrientation.Automatic:
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							this.m_StringFormat.FormatFlags |= StringFormatFlags.DirectionVertical; 
							break;
						case TextOrientation.Horizontal:
							this.m_StringFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical; 
							break;
					}
					// Left gets 180 and Right gets 0, so the gradient runs from the tab's inner
					// edge outward.
					this.m_fBrushAngle = 
						(this.m_Tab.m_Info.MenuAlignment == TabAlign.Left) ? 180 : 0;
					break;
				
				default:
					break;
			}
		}

		/// <summary>
		/// Updates the brush for drawing tab text
		/// </summary>
		protected virtual void UpdateTextBrush()
		{
			// Only m_Brush.Color is changed here. DrawTabText reads that colour when it draws.
			if(m_Tab == null)
				return;

			// A disabled strip overrides every style and state with a greyed tab-text colour.
			if(!m_Tab.m_Info.Parent.Enabled)
			{
				m_Brush.Color = m_Palette.m_ColorTable.m_TabText.GetGrayed(-100);
				return;
			}

			bool bIsWinDefPalette		= m_Palette.Scheme == ColorScheme.WindowsDefault;

			// Hover counts only when the strip has HotTrack on as well as the tab being hot.
			bool bHot					= m_Tab.m_bHot && m_Tab.m_Info.HotTrack;
			// The selected colour depends on style alone: normal text colour for Standard and
			// MultiDocument, the darkest shade for Buttons.
			if(m_Tab.m_bSelected)
			{

				switch (m_Tab.m_Info.Style)
				{
					case TabStyle.Standard:
					case TabStyle.MultiDocument:
						m_Brush.Color = m_Palette.m_ColorTable.m_TabText.Color;
						break;
					case TabStyle.Buttons :
						m_Brush.Color = m_Palette.m_ColorTable.m_TabText.DarkDark;
						break;
				}

				return;
			}

			switch (m_Tab.m_Info.Style)
			{
				case TabStyle.Standard :
					m_Brush.Color = m_Palette.m_ColorTable.m_TabText.Color;
					break;
				case TabStyle.Buttons :
					// Under the WindowsDefault scheme, button tabs ignore hover and keep the
					// normal text colour.
					if(bIsWinDefPalette)
						m_Brush.Color = m_Palette.m_ColorTable.m_TabText.Color;
					else
						m_Brush.Color = bHot ? 
							m_Palette.m_ColorTable.m_HoverTabText.Color : m_Palette.m_ColorTable.m_TabText.Color;
					break;
				case TabStyle.MultiDocument :
					// Unselected MultiDocument tabs use a lighter text shade, and switch to a dark
					// native-tab shade while hot.
					m_Brush.Color = bHot ? 
						m_Palette.m_ColorTable.m_NativeTab.Dark : m_Palette.m_ColorTable.m_TabText.Light;
					break;
			}
		}

		/// <summary>
		/// Updates the angle and the bounds for drawing tab text
		/// </summary>

		protected virtual void UpdateTextTransform()
		{
			// Default is no rotation with the text rectangle unchanged. Only the rotated cases
			// below replace them. Top and Bottom rotate only for explicit vertical orientations,
			// while Left and Right also rotate for Automatic.
			m_TextAngle = 0;
			Rectangle rcText = this.m_Tab.m_TextRect;
			m_TextBounds = rcText;

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
					switch (this.m_Tab.m_Info.TextOrientation)
					{
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							m_TextAngle = -900;
							// Rotating by -900 places the swapped box to the right of the text
							// rectangle, shifted by the strip's total tabs offset. With rcText
							// (10,5,40,12) and an offset of 0, the result is (50,5,12,40).
							m_TextBounds = new Rectangle(rcText.Left + rcText.Width + 
								this.m_Tab.m_Info.Parent.TotalTabsOffset, rcText.Y, 
								rcText.Height, rcText.Width);
							break;
					}
				break;
				
				case TabAlign.Left:
					switch (this.m_Tab.m_Info.TextOrientation)
					{
						case TextOrientation.Automatic:
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							m_TextAngle = 900;
							// Rotating by 900 anchors the swapped box at the bottom-left of the
							// text rectangle, widened by one pixel. With rcText (10,5,40,12), the
							// result is (9,17,13,40).
							m_TextBounds = new Rectangle(rcText.Left - 1, rcText.Y + 
								rcText.Height, rcText.Height + 1, rcText.Width);
							break;
					}
				break;

				case TabAlign.Right:
					switch (this.m_Tab.m_Info.TextOrientation)
					{
						case TextOrientation.Automatic:
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							m_TextAngle = -900;
							m_TextBounds = new Rectangle(rcText.Left + rcText.Width + 
							this.m_Tab.m_Info.Parent.TotalTabsOffset, rcText.Y, rcText.Height + 1, rcText.Width);
							break;
					}
				break;

				case TabAlign.Bottom:
					switch (this.m_Tab.m_Info.TextOrientation)
					{
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							m_TextAngle = 900;
							m_TextBounds = new Rectangle(rcText.Left - 1, rcText.Y + 
								rcText.Height, rcText.Height + 1, rcText.Width);
							break;
					}

				break;
			}
		}

		/// <summary>
		/// Determines whether the tab text should be drawn
		/// </summary>
		protected virtual bool ShouldDrawText()
		{
			// The text rectangle must be at least c_TextMinSize in both directions before any fit
			// test runs.
			Rectangle rcText = this.m_Tab.m_TextRect;
		
			//the text is too small, do not draw it
			if(rcText.Width < c_TextMinSize || rcText.Height < c_TextMinSize)
				return false;

			Rectangle rcBounds = m_Tab.m_BoundingRect;
			// Shrinking by one pixel on each side leaves only the tab's interior. A bounding width
			// of 3 becomes 1, which is not greater than 1, so horizontal text is skipped.
			rcBounds.Inflate(-1, -1);
			//check if the text fits

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
				{
					// Horizontal text needs interior width and vertical text needs interior
					// height. Automatic is treated as horizontal on Top and Bottom strips, and as
					// vertical on Left and Right strips.
					switch (this.m_Tab.m_Info.TextOrientation)
					{
						case TextOrientation.Automatic:
						case TextOrientation.Horizontal:
							return rcBounds.Width > c_TextMinSize;

						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							return rcBounds.Height > c_TextMinSize;
					}
				} break;

				case TabAlign.Left:
				case TabAlign.Right:
				{
					switch (this.m_Tab.m_Info.TextOrientation)
					{
						case TextOrientation.Automatic:
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							return rcBounds.Height > c_TextMinSize;

						case TextOrientation.Horizontal:
							return rcBounds.Width > c_TextMinSize;
					}
				} break;

				default:
					break;
			}
			
			// Reached for an alignment or orientation not handled above, so the text is not drawn.
			return false;
		}

		/// <summary>
		/// Draws the tab text
		/// </summary>
		/// <param name="g"></param>
		protected virtual void DrawTabText(Graphics g)
		{
			// The brush colour must be set before NTextRenderer.DrawText reads m_Brush.Color
			// below.
			UpdateTextBrush();

			int renderingHint				= this.m_Tab.m_Info.Parent.m_nTextRenderingHint;
			Font font						= m_Tab.m_Info.Parent.Font;
			
			//draw the text
			TextOrientation textOrientation = this.m_Tab.m_Info.Parent.TextOrientation;

			switch(this.m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					// Automatic resolves to Horizontal on Top and Bottom strips, Vertical270 on
					// Left strips and Vertical90 on Right strips, so text on side strips reads
					// toward the content.
					if(textOrientation == TextOrientation.Automatic )
						textOrientation = TextOrientation.Horizontal;
					break; 

				case TabAlign.Left:
					if (textOrientation == TextOrientation.Automatic)
						textOrientation = TextOrientation.Vertical270;
					break;

				case TabAlign.Right:
					if (textOrientation == TextOrientation.Automatic)
						textOrientation = TextOrientation.Vertical90;
					break;
			}

			// The selected font is used only for the selected tab, only when it is set, and only
			// when the strip agrees through ShouldUseSelectedFont(false).
			if (this.m_Tab.m_bSelected && this.m_Tab.m_Info.Parent.SelectedFont != null && m_Tab.m_Info.Parent.ShouldUseSelectedFont(false))
				font = m_Tab.m_Info.Parent.SelectedFont;

			NTextRenderer.DrawText(g, font, 
				m_Tab.m_TextRect, m_Tab.m_sText, this.m_Brush.Color, 
				renderingHint, textOrientation
				);
			
		}

		/// <summary>
		/// Draws the tab image
		/// </summary>
		/// <param name="g"></param>
		protected virtual void DrawTabImage(Graphics g)
		{
			// Tabs without a laid-out image rectangle, or whose GetImage returns null, get no
			// image.
			if(m_Tab.m_ImageRect == Rectangle.Empty)
				return;

			Image image = m_Tab.GetImage();
			if(image == null)
				return;

			// The image is drawn disabled when the parent strip is disabled.
			NUIRenderer.DrawImage(g, image, m_Tab.m_ImageRect, !m_Tab.m_Info.Parent.Enabled, false);
		}

		/// <summary>
		/// Draws the tab focus rect
		/// </summary>
		/// <param name="g"></param>
		protected virtual void DrawTabFocusRect(Graphics g)
		{
			NTabStrip oParentTabStrip	= this.m_Tab.m_Info.Parent ;
			if(oParentTabStrip == null)
				return;

			// A focus rectangle appears only on the selected tab of a focused strip that shows
			// focus rects.
			bool bShouldDraw			= oParentTabStrip.ShowFocusRects && 
				m_Tab.m_bSelected && oParentTabStrip.Focused;

			if(!bShouldDraw)
				return;

			Rectangle rcFocus		= this.GetTabFocusRect();

			// Saving the state lets the clip set next be undone by Restore, so later drawing on g
			// is not clipped.
			GraphicsState oState		= g.Save();
			g.SetClip(rcFocus);

			// DrawRectangle covers Width+1 by Height+1 pixels. Shrinking by one keeps the dotted
			// outline inside the clip.
			rcFocus.Width				-= 1;
			rcFocus.Height				-= 1;

			// The shared pen is switched to dots only for this outline and set back to solid
			// afterwards, because the other border methods expect a solid pen.
			m_Pen.DashStyle = DashStyle.Dot;
			m_Pen.Color = m_Palette.m_ColorTable.m_TabText.Color;
			g.DrawRectangle(m_Pen, rcFocus); 
			
			//reset modifications made to the pen
			m_Pen.DashStyle = DashStyle.Solid;
			g.Restore(oState);
		}

		/// <summary>
		/// Draws the tab border
		/// </summary>
		/// <param name="g"></param>
		protected internal virtual void DrawTabBorder(Graphics g)
		{
			// Picks the border painter by tab style for non-default schemes. Any other style gets
			// no border.
			switch(m_Tab.m_Info.Style)
			{
				case TabStyle.Standard:
					DrawTabStandardBorder(g);
					break;

				case TabStyle.Buttons:
					DrawTabButtonsBorder(g);
					break;

				case TabStyle.MultiDocument:
					DrawTabMultiDocBorder(g);
							break;
			}
		}

		/// <summary>
		/// DrawTabBorder
		/// </summary>
		/// <param name="g"></param>
		protected internal virtual void DrawTabStandardBorder(Graphics g)
		{
			// Anti-aliasing smooths the curved tab path. The caller's smoothing mode is saved
			// first and put back at the end.
			SmoothingMode sm	= g.SmoothingMode;
			g.SmoothingMode		= SmoothingMode.AntiAlias;

			Rectangle r			= m_TabBounds;
			int nCurveWidth		= this.m_Tab.m_Info.CurveWidth;

			m_Pen.Color			= m_Palette.m_ColorTable.m_ItemBorder.Color;

			g.DrawPath(m_Pen, m_Tab.m_Path);

			// Unselected tabs on Bottom and Right strips get an extra line along the edge facing
			// the content area. Top and Left strips get none.
			if(!m_Tab.m_bSelected )
			{
				switch(m_Tab.m_Info.MenuAlignment )
				{
					case TabAlign.Bottom:
						g.DrawLine(m_Pen, r.Left + 1,	r.Top,
										  r.Right - 1,  r.Top);
						break;

					case TabAlign.Right :
						g.DrawLine(m_Pen, r.Left ,		r.Top + 1,
										  r.Left ,		r.Bottom - 1);
						break;
				}
			}
			g.SmoothingMode		= sm; 
		}

		/// <summary>
		/// DrawTabBorder
		/// </summary>
		/// <param name="g"></param>
		protected internal virtual void DrawTabButtonsBorder(Graphics g)
		{
			Rectangle rcBounds	= this.m_Tab.m_BoundingRect;

			bool bIsLastTab		= this.m_Tab.m_bLastTab;
			bool bIsRowEnd		= this.m_Tab.m_bRowEnd;
			bool bHot			= m_Tab.m_bHot && m_Tab.m_Info.HotTrack;


			// Shrunk by one so DrawRectangle's Width+1 and Height+1 pixel outline stays inside the
			// tab.
			rcBounds.Width		-= 1;
			rcBounds.Height		-= 1;

			m_Pen.Color			= m_Palette.m_ColorTable.m_ItemBorder.Color;

			// Button tabs show a frame only when selected or hot. Otherwise they are flat.
			if(m_Tab.m_bSelected || bHot)
				g.DrawRectangle(m_Pen, rcBounds);

			// Separators are drawn after every tab except the last one, so there is no trailing
			// separator.
			if(bIsLastTab)
				return;

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					m_Pen.Color	= m_Palette.m_ColorTable.m_ItemBorder.Color;
					// Vertical separator three pixels past the right edge, inset two pixels at top
					// and bottom.
					g.DrawLine(m_Pen, rcBounds.Right + 3	, rcBounds.Top	 + 2, 
									  rcBounds.Right + 3	, rcBounds.Bottom - 2);
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					m_Pen.Color	= m_Palette.m_ColorTable.m_ItemBorder.Color;
					// Horizontal separator three pixels below the bottom edge, for tabs stacked
					// vertically.
					g.DrawLine(m_Pen, rcBounds.Left + 2	, rcBounds.Bottom + 3, 
									  rcBounds.Right - 2	, rcBounds.Bottom + 3);
					break;
			}
		}

		/// <summary>
		/// DrawTabBorder
		/// </summary>
		/// <param name="g"></param>
		protected internal virtual void DrawTabMultiDocBorder(Graphics g)
		{
			Rectangle rcBounds	= this.m_Tab.m_BoundingRect;

			// Light and dark edge colours come from the control colour, giving the selected tab a
			// raised 3D look.
			Color clrColor		=  m_Palette.m_ColorTable.m_Control.Color;
			Color clrLightLight	=  NColorHelper.LightLight(clrColor);
			Color clrDarkDark	=  NColorHelper.DarkDark(clrColor);

			Color  clrLine		=  m_Palette.m_ColorTable.m_ItemBorder.Color;

			bool bIsRowEnd		= this.m_Tab.m_bRowEnd;
			bool bIsLastTab		= this.m_Tab.m_bLastTab;

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				{
					// Selected Top tab: light left and top edges, dark right edge. Unselected tabs
					// instead get a short divider on the left, except where m_bRowEnd is set.
					if(m_Tab.m_bSelected)
					{
						m_Pen.Color		= clrLightLight;
						g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Bottom		, 
										  rcBounds.Left	, rcBounds.Top			);
										  
						g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Top			,
										  rcBounds.Right	, rcBounds.Top			);

						m_Pen.Color		= clrDarkDark;
						g.DrawLine(m_Pen, rcBounds.Right	, rcBounds.Top + 1	, 
									      rcBounds.Right	, rcBounds.Bottom - 1	);
					}
					else
					{
						if(!bIsRowEnd)
						{ 
							m_Pen.Color = clrLine;
							g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Top + 2		,
											  rcBounds.Left	, rcBounds.Bottom - 4	);
						}
					}	
				} break;

				case TabAlign.Bottom:
				{
					// Selected Bottom tab: light left edge, dark right and bottom edges.
					if(m_Tab.m_bSelected)
					{
						m_Pen.Color		= clrLightLight;
						g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Bottom - 1	, 
										  rcBounds.Left	, rcBounds.Top			);
										  
						m_Pen.Color		= clrDarkDark;
						g.DrawLine(m_Pen, rcBounds.Right	, rcBounds.Top			,
									      rcBounds.Right	, rcBounds.Bottom - 1	);
		                g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Bottom		,
										  rcBounds.Right	, rcBounds.Bottom		);
					}
					else
					{
						if(!bIsRowEnd)
						{ 
							m_Pen.Color = clrLine;
							g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Top + 4		,
											  rcBounds.Left	, rcBounds.Bottom - 3	);
						}
					}
				} break;

				case TabAlign.Left:
				{
					// Selected Left tab: light top and left edges, dark bottom edge. Unselected
					// dividers run along the top edge.
					if(m_Tab.m_bSelected)
					{
						m_Pen.Color		= clrLightLight;
						g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Top		, 
										  rcBounds.Right, rcBounds.Top		);
										  
						g.DrawLine(m_Pen, rcBounds.Left		, rcBounds.Top		,
										  rcBounds.Left		, rcBounds.Bottom	);

						m_Pen.Color		= clrDarkDark;
						g.DrawLine(m_Pen, rcBounds.Left		, rcBounds.Bottom	,
										  rcBounds.Right	, rcBounds.Bottom	);
					}
					else
					{
						if(!bIsRowEnd)
						{
							m_Pen.Color = clrLine;
							g.DrawLine(m_Pen, rcBounds.Left + 1	, rcBounds.Top		,
											  rcBounds.Right - 4, rcBounds.Top		);
						}
					}
				} break;

				case TabAlign.Right:

					// Selected Right tab: light top edge, dark right and bottom edges.
					if(m_Tab.m_bSelected)
					{
						m_Pen.Color	= clrLightLight;
						g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Top		, 
										  rcBounds.Right - 1, rcBounds.Top		);

						m_Pen.Color		= clrDarkDark;
						g.DrawLine(m_Pen, rcBounds.Right	, rcBounds.Top - 1	,
										  rcBounds.Right	, rcBounds.Bottom	);

						g.DrawLine(m_Pen, rcBounds.Left	, rcBounds.Bottom	,
										  rcBounds.Right - 1, rcBounds.Bottom	);
					}
					else
					{
						if(!bIsRowEnd)
						{ 
							m_Pen.Color = clrLine;
							g.DrawLine(m_Pen, rcBounds.Left + 3	, rcBounds.Top		,
											  rcBounds.Right - 1, rcBounds.Top		);
						}
					}
					break;
			}
		}

		/// <param name="g"></param>
		protected internal virtual void DrawTabWinDefBorder(Graphics g)
		{
			// When XP themes are on, nothing is drawn here; the themed backgrounds are the only
			// tab decoration.
			if(m_Palette.IsXPThemeEnabled)
				return;

			switch(m_Tab.m_Info.Style)
			{
				case TabStyle.Standard:
					DrawTabWinDefStandardBorder(g);
					break;
				case TabStyle.MultiDocument:
					// MultiDocument tabs use the same border as the non-default schemes.
					DrawTabMultiDocBorder(g);
					break;
				case TabStyle.Buttons : 
					DrawTabWinDefButtonsBorder(g);
					break;
			}
		}

		/// <param name="g"></param>
		protected internal virtual void DrawTabWinDefStandardBorder(Graphics g)
		{
			// Paints a classic raised tab edge from four shades of the control colour: highlight
			// and light on the outer sides, dark and darkest on the shadow side. The corners are
			// cut diagonally by two pixels.
			Rectangle r			= m_TabBounds;

			Color clrBtnFace	= m_Palette.m_ColorTable.m_Control.Color;
			Color clrLight		= ControlPaint.Light(clrBtnFace, 0.4f); 
			Color clrLightLight	= ControlPaint.LightLight(clrBtnFace); 
			Color clrDark		= ControlPaint.Dark(clrBtnFace, 0.3f); 
			Color clrDarkDark	= ControlPaint.Dark(clrBtnFace, 0.7f); 

			int nOffset;

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
					// A selected Top tab shortens its lower side lines by SelectedTabOffset+1,
					// plus 2 more when the control box is shown. With an offset of 2 and a control
					// box, nOffset is 5, and the left highlight starts at Bottom-4.
					nOffset		= (m_Tab.m_bSelected ? this.m_Tab.m_Info.SelectedTabOffset + 1 : 0);
					if(m_Tab.m_Info.Parent.m_bShowControlBox)
						nOffset += 2;
			
					m_Pen.Color	= clrLightLight;
					g.DrawLine(m_Pen, r.Left  , r.Bottom - nOffset + 1,	r.Left	, r.Top + 2);
	 				g.DrawLine(m_Pen, r.Left  , r.Top + 2,				r.Left + 2, r.Top);
					g.DrawLine(m_Pen, r.Left+2, r.Top,					r.Right -2, r.Top);

					m_Pen.Color	= clrLight;
					g.DrawLine(m_Pen, r.Left + 1, r.Bottom,				r.Left + 1, r.Top + 2);
					g.DrawLine(m_Pen, r.Left + 2, r.Top + 1,			r.Right-2 , r.Top + 1);

					m_Pen.Color	= clrDarkDark;
					g.DrawLine(m_Pen, r.Right-1 , r.Top + 1,			r.Right	, r.Top + 2);
					g.DrawLine(m_Pen, r.Right	, r.Top + 2,			r.Right , r.Bottom - nOffset);

					m_Pen.Color = clrDark;
					g.DrawLine(m_Pen, r.Right - 1, r.Top + 2,			r.Right - 1, r.Bottom - nOffset);
				
					break;

				case TabAlign.Bottom:

					m_Pen.Color	= clrLightLight;
					g.DrawLine(m_Pen, r.Left  , r.Top			,	r.Left	, r.Bottom - 2);
	 				g.DrawLine(m_Pen, r.Left  , r.Bottom -2,		r.Left + 2, r.Bottom);

					m_Pen.Color	= clrLight;
					g.DrawLine(m_Pen, r.Left + 1, r.Top,			r.Left + 1, r.Bottom - 2);

					m_Pen.Color	= clrDark;
					g.DrawLine(m_Pen, r.Left+2	, r.Bottom - 1,		r.Right- 2, r.Bottom - 1);
					g.DrawLine(m_Pen, r.Right-1 , r.Bottom - 2,		r.Right - 1,0);

					m_Pen.Color	= clrDarkDark;
					g.DrawLine(m_Pen, r.Left + 2, r.Bottom,			r.Right- 2, r.Bottom);
					g.DrawLine(m_Pen, r.Right -2, r.Bottom,			r.Right	  , r.Bottom - 2);
					g.DrawLine(m_Pen, r.Right	, r.Bottom - 2,		r.Right , 2); 


					break;

				case TabAlign.Left:

					// On Left strips only a selected tab is shortened, by SelectedTabOffset plus 2
					// with a control box. The shortening applies to the lines near its right side,
					// where the tab meets the content.
					nOffset		= (m_Tab.m_bSelected ? this.m_Tab.m_Info.SelectedTabOffset : 0);
					if(m_Tab.m_Info.Parent.m_bShowControlBox && m_Tab.m_bSelected)
						nOffset += 2;

					
					m_Pen.Color	= clrLightLight;
					g.DrawLine(m_Pen, r.Right - nOffset,r.Top	,	r.Left + 2	, r.Top);
	 				g.DrawLine(m_Pen, r.Left + 2	, r.Top		,	r.Left		,r.Top + 2);
					g.DrawLine(m_Pen, r.Left		, r.Top + 2 ,	r.Left , r.Bottom -2);

					m_Pen.Color	= clrLight;
					g.DrawLine(m_Pen, r.Left+2		, r.Top + 1,	r.Right, r.Top + 1);
					g.DrawLine(m_Pen, r.Left - 1+ 2	, r.Top + 2,	r.Left + 1, r.Bottom - 2);

					m_Pen.Color	= clrDark;
					g.DrawLine(m_Pen, r.Left + 2	, r.Bottom - 1,	r.Right - nOffset, r.Bottom - 1);

					m_Pen.Color	= clrDarkDark;
					g.DrawLine(m_Pen, r.Left + 1	, r.Bottom - 1,	r.Left + 2, r.Bottom);
					g.DrawLine(m_Pen, r.Left + 2	, r.Bottom	  ,	r.Right - nOffset,r.Bottom); 
					
					break;

				case TabAlign.Right:

					nOffset		= (m_Tab.m_bSelected ? this.m_Tab.m_Info.SelectedTabOffset : 0);
					if(m_Tab.m_Info.Parent.m_bShowControlBox && m_Tab.m_bSelected)
						nOffset += 2;

					m_Pen.Color	= clrLightLight;
					g.DrawLine(m_Pen, r.Left + 2	, r.Top			,	r.Right - 2	, r.Top);
	 				g.DrawLine(m_Pen, r.Right - 2	, r.Top			,	r.Right		,r.Top + 2);

					m_Pen.Color	= clrLight;
					g.DrawLine(m_Pen, r.Left + 1, r.Top+1,	r.Right-2, r.Top + 1);

					m_Pen.Color	= clrDark;
					g.DrawLine(m_Pen, r.Right - 1	, r.Top+2,	r.Right - 1, r.Bottom - 2);
					g.DrawLine(m_Pen, r.Left		, r.Bottom- 1,	r.Right - 2, r.Bottom - 1);

					m_Pen.Color	= clrDarkDark;
					g.DrawLine(m_Pen, r.Right		, r.Top + 2,	r.Right, r.Bottom -2);
					g.DrawLine(m_Pen, r.Right		, r.Bottom - 2,	r.Right - 2, r.Bottom);
					g.DrawLine(m_Pen, r.Right-2		, r.Bottom,		r.Left + 2, r.Bottom); 
					break;
			}

		}

		/// <param name="g"></param>
		protected internal virtual void DrawTabWinDefMultiDocBorder(Graphics g)
		{
			// The rectangle is stretched by two pixels past both edges across the strip, so the
			// top and bottom (or left and right) 3D lines fall outside the tab. Only the dividing
			// sides stay visible.
			Rectangle rcBounds			= m_Tab.m_BoundingRect;

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					rcBounds.Y		-= 2;
					rcBounds.Height	+= 4;
					break;
				
				case TabAlign.Left:
				case TabAlign.Right:
					rcBounds.X		-= 2;
					rcBounds.Width	+= 4;
					break;
			}
			
			ControlPaint.DrawBorder3D(g, rcBounds, Border3DStyle.Raised);

		}

		/// <param name="g"></param>
		protected internal virtual void DrawTabWinDefButtonsBorder(Graphics g)
		{
			// Selected buttons look pushed in and all others look raised. The separator pair of a
			// dark line then a light line is omitted after the last tab.
			Rectangle rcBounds			= this.m_Tab.m_BoundingRect;

			bool bHot					= this.m_Tab.m_bHot;
			if(bHot)
				bHot					= m_Tab.m_Info.HotTrack;
			bool bLastTab				= m_Tab.m_bLastTab;

			
			if(m_Tab.m_bSelected)
			{
				ControlPaint.DrawBorder3D(g, rcBounds, Border3DStyle.Sunken);
			}
			else
			{
				ControlPaint.DrawBorder3D(g, rcBounds, Border3DStyle.Raised);
			}

			if(!bLastTab)
			{
 
				switch(m_Tab.m_Info.MenuAlignment)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						g.DrawLine(SystemPens.ControlDarkDark,		rcBounds.Right + 2, rcBounds.Top	+ 2, 
																	rcBounds.Right + 2, rcBounds.Bottom - 2);

						g.DrawLine(SystemPens.ControlLightLight,	rcBounds.Right + 3, rcBounds.Top	+ 2, 
																	rcBounds.Right + 3, rcBounds.Bottom - 2);

						break;

					case TabAlign.Left:
					case TabAlign.Right:
						g.DrawLine(SystemPens.ControlDarkDark,		rcBounds.Left + 2, rcBounds.Bottom + 2, 
																	rcBounds.Right - 2, rcBounds.Bottom + 2);

						g.DrawLine(SystemPens.ControlLightLight,	rcBounds.Left + 2, rcBounds.Bottom + 3, 
																	rcBounds.Right - 2, rcBounds.Bottom + 3);

						break;
				}
			}
		}
		
		/// <summary>
		/// DrawTabBackground
		/// </summary>
		/// <param name="g"></param>

		protected virtual void DrawTabBackground(Graphics g)
		{
			// Picks the background painter by style for non-default schemes. Any other style gets
			// no background.
			switch(m_Tab.m_Info.Style)
			{
				case TabStyle.Standard:
					DrawTabStandardBackground(g);
					break;

				case TabStyle.Buttons:
					DrawTabButtonsBackground(g) ;
					break;

				case TabStyle.MultiDocument:
					DrawTabMultiDocBackground(g);
					break;
			}

		}

		/// <summary>
		/// DrawTabBackground
		/// </summary>
		/// <param name="g"></param>

		protected virtual void DrawTabStandardBackground(Graphics g)
		{
			// A gradient brush cannot be built over a rectangle with zero width or height, so
			// empty tabs are skipped.
			if(m_TabBounds.Width == 0 || m_TabBounds.Height == 0)
				return;

			Color clrBg1			= Color.Empty;
			Color clrBg2			= Color.Empty;
			
			// Selected, hot and normal tabs each take a gradient pair and a text colour. The text
			// colour is overwritten again later by UpdateTextBrush.
			if(m_Tab.m_bSelected)
			{ 
				clrBg1				= m_Palette.m_ColorTable.m_Control.Color;
				clrBg2				= m_Palette.m_ColorTable.m_TabBg1.Color;
				m_Brush.Color		= m_Palette.m_ColorTable.m_TabText.Color;
			}
			else if(m_Tab.m_Info.HotTrack && m_Tab.m_bHot)
			{
				clrBg1				= m_Palette.m_ColorTable.m_HighTabBg1.Color;
				clrBg2				= m_Palette.m_ColorTable.m_HighTabBg2.Color;
				m_Brush.Color		= m_Palette.m_ColorTable.m_HoverTabText.Color;			
			}
			else
			{
				clrBg1				= m_Palette.m_ColorTable.m_TabBg1.Color;
				clrBg2				= m_Palette.m_ColorTable.m_TabBg2.Color;
				m_Brush.Color		= m_Palette.m_ColorTable.m_TabText.Color;
			}
			
			// Clipping to the tab path lets the rectangular fill take the tab's curved shape. The
			// previous clip is restored afterwards.
			Region oGraphicsClip	= g.Clip;
			g.SetClip(m_Tab.m_Path);
			Rectangle rcTab			= m_TabBounds;
			
			// m_fBrushAngle from UpdateFromTab orients the gradient toward the tab's outer edge.
			LinearGradientBrush br	= new LinearGradientBrush(rcTab, clrBg1, clrBg2, m_fBrushAngle);
			NBrushHelper.ApplyBlend(br, m_Palette.BlendStyle);

			g.FillRectangle(br, m_TabBounds);

			br.Dispose();			
			g.Clip					= oGraphicsClip;
		}

		/// <summary>
		/// DrawTabBackground
		/// </summary>
		/// <param name="g"></param>

		protected virtual void DrawTabButtonsBackground(Graphics g)
		{
			Color clrBg1			= this.m_Tab.m_Info.Parent.BackColor;
			Rectangle rcBounds		= m_Tab.m_BoundingRect;

			if(m_Tab.m_bSelected)
			{
				// A selected button tab is filled with a doubly lightened form of the parent's
				// back colour.
				clrBg1				= ControlPaint.LightLight(clrBg1);
				m_Brush.Color		= ControlPaint.LightLight(clrBg1);
			
				g.FillRectangle(m_Brush, m_Tab.m_BoundingRect);

			}
			else
			{
				m_Brush.Color	= clrBg1;
				g.FillRectangle(m_Brush, rcBounds);
				
				// Unselected hot tabs get a hover fill over the plain back colour. Its angle is 90
				// for horizontal strips and 0 for vertical strips.
				bool bHot			= this.m_Tab.m_bHot && m_Tab.m_Info.HotTrack;
				if(bHot)
				{
					float fAngle		= 0;
					switch(m_Tab.m_Info.MenuAlignment)
					{
						case TabAlign.Top:
						case TabAlign.Bottom:
							fAngle = 90;
							break;
					};

					this.FillHover(g, rcBounds, fAngle);
				}
			}
		}

		/// <summary>
		/// DrawTabBackground
		/// </summary>
		/// <param name="g"></param>

		protected virtual void DrawTabMultiDocBackground(Graphics g)
		{
			Rectangle rcBounds		= m_Tab.m_BoundingRect;
			
			Color clrBg1			= this.m_Tab.m_Info.Parent.BackColor;

			// The selected document tab takes the control colour, while the rest blend into the
			// strip's back colour.
			m_Brush.Color			= m_Tab.m_bSelected ? 
									  m_Palette.m_ColorTable.m_Control.Color : clrBg1;
			
			g.FillRectangle(m_Brush, rcBounds);
		}
		

		/// <param name="g"></param>
		protected virtual void DrawTabThemeBackground(Graphics g)
		{

			//main tab strip
			NTabStrip oTabStrip				= m_Tab.m_Info.Parent;
			if(oTabStrip == null)
				return;

			// MultiDocument tabs use their bounding rectangle, while the other styles use
			// m_TabBounds.
			Rectangle rcBounds				= m_Tab.m_Info.Style == TabStyle.MultiDocument ?
				m_Tab.m_BoundingRect : this.m_TabBounds;

			int nPart						= 1;
			int nState						= 0;

			// Theme state: selected maps to 3, hot with HotTrack maps to 2, otherwise 0, and a
			// disabled strip forces 4. The part is always 1.
			if(m_Tab.m_bSelected)
			{
				nState = 3;
			}
			else if(m_Tab.m_bHot && m_Tab.m_Info.HotTrack)
			{
				nState = 2;
			}

			nState = m_Tab.m_Info.Parent.Enabled ? nState : 4;

			Matrix mOld						= g.Transform;
			Rectangle rcDraw				= new Rectangle(0, 0, 1, 1);
			Rectangle rcDrawOrtho			= new Rectangle(0, 0, 1, 1);
			Matrix mTransform				= new Matrix();

			// The themed tab is drawn upright into a bitmap, then placed with a transform that
			// rotates it to face the alignment. For Left, rotating -90 then translating sends a
			// bitmap point (x,y) to (Left+y, Bottom-x), so the bitmap's width runs up the left
			// side.
			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
					rcDraw					= new Rectangle(0, 0, rcBounds.Width, rcBounds.Height);
					rcDrawOrtho				= new Rectangle(0, 0, rcBounds.Width, rcBounds.Height);
					mTransform.Translate(rcBounds.Left, rcBounds.Top);
					break;
				
				case TabAlign.Left:
					rcDraw					= new Rectangle(0, 0, rcBounds.Height, rcBounds.Width);
					rcDrawOrtho				= rcDraw;
					mTransform.Translate(rcBounds.Left, rcBounds.Bottom);
					mTransform.Rotate(-90, MatrixOrder.Prepend);
					break;
				
				case TabAlign.Right:
					// For Right, the bounds widen by one pixel on each side, and the theme is
					// drawn one pixel down inside the bitmap. Rotating 90 sends a point (x,y) to
					// (Right-y, Top+x).
					rcBounds.Inflate(1, 0);
					rcDraw					= new Rectangle(0, 1, rcBounds.Height, rcBounds.Width);
					rcDrawOrtho				= new Rectangle(0, 0, rcBounds.Height, rcBounds.Width);
					mTransform.Translate(rcBounds.Right, rcBounds.Top);
					mTransform.Rotate(90, MatrixOrder.Prepend);
					break;
				
				case TabAlign.Bottom:
					// For Bottom, the height grows by one pixel on each side. Rotating -180 sends
					// a point (x,y) to (Right-x, Bottom-y), which flips the tab upside down.
					rcBounds.Inflate(0, 1);
					rcDraw					= new Rectangle(0, 0, rcBounds.Width, rcBounds.Height);
					rcDrawOrtho				= new Rectangle(0, 0, rcBounds.Width, rcBounds.Height);
					mTransform.Translate(rcBounds.Right, rcBounds.Bottom);
					mTransform.Rotate(-180, MatrixOrder.Prepend);
					break;
			}

			//create the new bitmap
			Bitmap bmpDraw					= new Bitmap(rcDraw.Width, rcDraw.Height);
			Graphics gDraw					= Graphics.FromImage(bmpDraw);

			//draw the native tab
			NUxTheme.DrawThemeBackground(WindowClass.Tab, gDraw, nPart, nState, rcDraw);

			// do the effects
			g.Transform						= mTransform;
			// rcDrawOrtho is always at the origin, so the transform alone decides where and at
			// what angle the bitmap lands. The caller's transform is restored right after.
			g.DrawImage(bmpDraw, rcDrawOrtho);
			g.Transform						= mOld;

			// free the memory
			gDraw.Dispose();
			bmpDraw.Dispose();
			mTransform.Dispose();

		}

		/// <param name="g"></param>
		protected virtual void DrawTabThemeButtonsBackground(Graphics g)
		{
			Rectangle rcBounds		= m_Tab.m_BoundingRect;
			// The themed button is drawn one pixel larger on every side than the tab's bounding
			// rectangle.
			rcBounds.Inflate(1, 1);

			int nPart				= 1; 
			int nState				= 1; 

			if(m_Tab.m_bSelected)
			{
				nState = 3;
			}
			else if(m_Tab.m_bHot && m_Tab.m_Info.HotTrack)
			{
				nState = 2;
			}
			// Button state: selected maps to 3, hot maps to 2, otherwise 1, and a disabled strip
			// forces 5.
			nState = m_Tab.m_Info.Parent.Enabled ? nState : 5;

			NUxTheme.DrawThemeBackground(WindowClass.Button, g, nPart, nState, rcBounds);

			bool bLastTab		= m_Tab.m_bLastTab;
			if(bLastTab)
				return;

			// Back to the bounding rectangle, so separators line up with the non-themed buttons: a
			// light line three pixels out and a dark line two pixels out.
			rcBounds.Inflate(-1, -1);

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
				{
					m_Pen.Color					= m_Palette.m_ColorTable.m_Control.LightLight;
					g.DrawLine(m_Pen, rcBounds.Right + 3, rcBounds.Top + 2, 
											rcBounds.Right + 3, rcBounds.Bottom -2);

					m_Pen.Color					= m_Palette.m_ColorTable.m_Control.DarkDark;
					g.DrawLine(m_Pen, rcBounds.Right + 2, rcBounds.Top + 2, 
						rcBounds.Right + 2, rcBounds.Bottom -2);
				} break;

				case TabAlign.Left:
				case TabAlign.Right:
				{
					m_Pen.Color					= m_Palette.m_ColorTable.m_Control.LightLight;
					g.DrawLine(m_Pen, rcBounds.Left + 2, rcBounds.Bottom + 3, 
						rcBounds.Right -2  , rcBounds.Bottom + 3);

					m_Pen.Color					= m_Palette.m_ColorTable.m_Control.DarkDark;
					g.DrawLine(m_Pen, rcBounds.Left + 2, rcBounds.Bottom + 2, 
						rcBounds.Right -2  , rcBounds.Bottom + 2);
				} break;
			}
		}

		/// <param name="g"></param>
		protected virtual void DrawTabWinDefBackground(Graphics g)
		{


			// Without XP themes, Standard tabs get a flat control-colour fill inset by one pixel,
			// and the classic 3D border is drawn over it later. Buttons get no fill here.
			Color clrControl		= m_Palette.m_ColorTable.m_Control.Color;

			switch(m_Tab.m_Info.Style)
			{
				case TabStyle.Standard:
				{
					if(m_Palette.IsXPThemeEnabled)
					{
						DrawTabThemeBackground(g);
					}
					else
					{
						m_Brush.Color		= clrControl;
						Rectangle rcBounds	= m_TabBounds;
						rcBounds.Inflate(-1, -1);
						g.FillRectangle(m_Brush, rcBounds);
					}

				} break;
				
				// Returning here skips nothing more in this method. Non-themed button tabs are
				// drawn entirely by DrawTabWinDefButtonsBorder.
				case TabStyle.Buttons:
				{
					if(m_Palette.IsXPThemeEnabled)
					{
						DrawTabThemeButtonsBackground(g);
					}

				} return;

				case TabStyle.MultiDocument:
				{
					if(m_Palette.IsXPThemeEnabled)
					{
						DrawTabThemeBackground(g);
					}
					else
					{
						Color clrBg1		= this.m_Tab.m_Info.Parent.BackColor;
						m_Brush.Color		= m_Tab.m_bSelected ? 
												clrControl : clrBg1;
						
						g.FillRectangle(m_Brush, m_Tab.m_BoundingRect);
					}

				} break;
			}
			

		}

 #region DrawTab - 13.02.2002

		/// <summary>
		/// DrawTab
		/// </summary>
		/// <param name="tab"></param>
		/// <param name="g"></param>

		public virtual void DrawTab(NTab tab, Graphics g)
		{
			// Must run before everything else, because every later step reads m_Tab, m_TabBounds,
			// m_fBrushAngle and m_StringFormat from the cached state.
			UpdateFromTab(tab);

			if(tab == null)
				return;

			// Under WindowsDefault, the whole tab goes through the classic or themed path, and the
			// gradient painters are skipped.
			if(m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				DrawTabWinDef(g);
				return;
			}

			// Order matters: the background is painted first, then text, image and border over it,
			// and the focus outline last.
			DrawTabBackground(g);

			if(ShouldDrawText())
				DrawTabText(g);

			DrawTabImage(g);
			DrawTabBorder(g);
			DrawTabFocusRect(g);
		}

		/// <summary>
		/// DrawTabWinDef
		/// </summary>
		/// <param name="g"></param>

		internal void DrawTabWinDef(Graphics g)
		{
			// Same sequence as DrawTab, with WinDef background and border painters. It relies on
			// UpdateFromTab having already run for the current tab.
			DrawTabWinDefBackground(g);

			if(ShouldDrawText())
				DrawTabText(g);

			DrawTabImage(g);
			DrawTabWinDefBorder(g);
			DrawTabFocusRect(g);
		}

 #endregion DrawTab - 13.02.2002

		/// <summary>
		/// Draws the border line of the tab area
		/// </summary>
		/// <param name="g"></param>
		/// <param name="rect"></param>
		/// <param name="info"></param>
		internal void DrawUnselectedTabArea(Graphics g, Rectangle rect, NTabInfo info)
		{
			// Despite its name, bIsClassicWinDef is true only for the WindowsDefault scheme with
			// XP themes enabled. Without themes, the classic two-line edge is drawn instead.
			bool bIsWinDefPalette		= m_Palette.Scheme == ColorScheme.WindowsDefault;
			bool bIsClassicWinDef		= bIsWinDefPalette && m_Palette.IsXPThemeEnabled;


			if(bIsWinDefPalette && !m_Palette.IsXPThemeEnabled)
			{
				DrawTabAreaWinDef(g, rect, info);
				return;
			}

			Color clrControl		= m_Palette.m_ColorTable.m_Control.Color;
			Color clrBorder			= m_Palette.m_ColorTable.m_ItemBorder.Color;

			if(bIsClassicWinDef)
			{
				m_Pen.Color			= clrBorder;
			}
			else
			{
				// In this branch bIsClassicWinDef is false, so MultiDocument strips take a light
				// line on Top and Left and a dark line on Bottom and Right. Every other style uses
				// the item border colour.
				TabStyle nStyle		= info.Style;
				if(nStyle == TabStyle.MultiDocument)
				{
					TabAlign nAlign	= info.MenuAlignment;

					switch(nAlign)
					{
						case TabAlign.Top:
						case TabAlign.Left:
							m_Pen.Color	= bIsClassicWinDef ? clrBorder : 
										  NColorHelper.LightLight(clrControl);
							break;
						
						case TabAlign.Bottom:
						case TabAlign.Right:
							m_Pen.Color	= bIsClassicWinDef ? clrBorder :
										  NColorHelper.DarkDark(clrControl);
							break;
					}
				}
				else
				{
					m_Pen.Color				= clrBorder;
				}
			}

			switch(info.MenuAlignment)
			{
				case TabAlign.Top:
					// The Top line is placed at rect.Height - 1 and the Left line at rect.Width -
					// 1. These match Bottom - 1 and Right - 1 only when rect starts at 0.
					g.DrawLine(m_Pen, rect.Left			, rect.Height - 1, 
									  rect.Right		, rect.Height - 1);
					break;

				case TabAlign.Bottom:
					g.DrawLine(m_Pen, rect.Left			, rect.Top		, 
									  rect.Right		, rect.Top		);
					break;

				case TabAlign.Left:
					g.DrawLine(m_Pen, rect.Width - 1	, 0				, 
									  rect.Width - 1	, rect.Height	);
					break;

				case TabAlign.Right:
					g.DrawLine(m_Pen, rect.Left			, rect.Top		, 
									  rect.Left			, rect.Bottom	);
					break;
			}
		}

		/// <param name="g"></param>
		/// <param name="r"></param>
		/// <param name="info"></param>

		internal void DrawTabAreaWinDef(Graphics g, Rectangle r, NTabInfo info)
		{
			// Draws the classic two-line edge between the tabs and the content: light lines for
			// Top and Left strips, dark lines for Bottom and Right strips.
			Color clrBtnFace	= m_Palette.m_ColorTable.m_Control.Color;
			Color clrLight		= ControlPaint.Light(clrBtnFace, 0.4f); 
			Color clrLightLight	= ControlPaint.LightLight(clrBtnFace); 
			Color clrDark		= ControlPaint.Dark(clrBtnFace, 0.3f); 
			Color clrDarkDark	= ControlPaint.Dark(clrBtnFace, 0.7f); 

			switch(info.MenuAlignment)
			{
				case TabAlign.Top:
					m_Pen.Color	= clrLightLight;
					g.DrawLine(m_Pen, r.Left  , r.Bottom - 2, r.Right, r.Bottom - 2);

					m_Pen.Color	= clrLight;
					g.DrawLine(m_Pen, r.Left  , r.Bottom - 1, r.Right, r.Bottom - 1);

					break;

				case TabAlign.Bottom:

					m_Pen.Color	= clrDark;
					g.DrawLine(m_Pen, r.Left  , r.Top, r.Right, r.Top);

					m_Pen.Color	= clrDarkDark;
					g.DrawLine(m_Pen, r.Left  , r.Top + 1, r.Right, r.Top + 1);

					break;

				case TabAlign.Left:

					m_Pen.Color = clrLightLight;
					g.DrawLine(m_Pen, r.Right - 2, r.Top,	r.Right - 2	,	r.Bottom);

					m_Pen.Color = clrLight;
					g.DrawLine(m_Pen, r.Right - 1, r.Top,	r.Right - 1 ,	r.Bottom);

					break;

				case TabAlign.Right:

					m_Pen.Color	= clrDark;
					g.DrawLine(m_Pen, r.Left, r.Top, r.Left, r.Bottom);

					m_Pen.Color	= clrDarkDark;
					g.DrawLine(m_Pen, r.Left + 1, r.Top, r.Left + 1, r.Bottom);
					break;
			}
		}


		protected virtual Rectangle GetTabFocusRect()
		{
			// Starts two pixels inside the tab. Only Standard tabs trim further, off the side that
			// meets the content. A Top tab of (0,0,80,24) becomes (2,2,76,20), then (3,2,74,17).
			Rectangle r				= m_TabBounds;
			r.Inflate(-2, -2);

			if(m_Tab.m_Info.Style != TabStyle.Standard)
				return r;

			switch(m_Tab.m_Info.MenuAlignment)
			{
				case TabAlign.Top:
					r.Inflate(-1, 0);
					r.Height -= 3;
					break;

				case TabAlign.Bottom:
					r.Inflate(-1, 0);
					r.Height -= 2;	
					r.Y += 3;
					break;
				
				case TabAlign.Left:
					r.Inflate(0, -1);
					r.Width -= 2;
					break;

				case TabAlign.Right:
					r.Inflate(0, -1);
					r.X += 2;
					r.Width -= 2;
					break;
			}

			return r;
		}


		/// <param name="button"></param>
		/// <param name="g"></param>
		internal void DrawTabArrowButtonState(NTabArrowButton button, Graphics g)
		{
			// Buttons in the default state get no fill or themed background.
			if(button.m_Info.m_State == InteractiveState.Default)
				return;


			Rectangle rect = button.ClientRectangle;

			// For non-default schemes, hover and press fills reuse m_fBrushAngle, which is the
			// angle left by the last tab painted.
			if(this.m_Palette.Scheme != ColorScheme.WindowsDefault)
			{
				switch(button.m_Info.m_State)
				{
					case InteractiveState.Hovered:
						this.FillHover(g, rect, this.m_fBrushAngle);
						break;
					case InteractiveState.Pressed:
						this.FillPush(g, rect, this.m_fBrushAngle);
						break;
				}
			}
			else
			{
				// Classic WindowsDefault without themes is handled by
				// DrawTabArrowButtonWinDefState, so nothing is drawn here.
				if(!this.m_Palette.IsXPThemeEnabled)
					return;

				int nPart		= 1; 
				int nState		= 0;

				switch(button.m_Info.m_State)
				{
					case InteractiveState.Hovered:
						nState=2;
						break;
					case InteractiveState.Pressed:
						nState = 3;
						break;
				}

				NUxTheme.DrawThemeBackground(WindowClass.Button, g, nPart, nState, rect);
			}
		}

		/// <param name="button"></param>
		/// <param name="g"></param>
		internal void DrawTabArrowButtonWinDefState(NTabArrowButton button, Graphics g)
		{
			if(button.m_Info.m_State == InteractiveState.Default)
				return;

			Rectangle r					= button.ClientRectangle;
	
			// Classic scheme: a raised inner edge when hovered, a sunken outer edge when pressed,
			// and raised for any other non-default state. Themed WindowsDefault returns, because
			// DrawTabArrowButtonState has drawn it.
			if(this.m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				if(this.m_Palette.IsXPThemeEnabled)
					return;

				Border3DStyle eBorderStyle		= Border3DStyle.Raised;

				switch(button.m_Info.m_State)
				{
					case InteractiveState.Hovered:	
						eBorderStyle = Border3DStyle.RaisedInner; 
						break;

					case InteractiveState.Pressed:	
						eBorderStyle = Border3DStyle.SunkenOuter; 
						break;
				}

				ControlPaint.DrawBorder3D(g, r, eBorderStyle);
			}
			else
			{
				// Non-default schemes always get a raised-inner edge in palette colours, one pixel
				// smaller so it fits inside the client area.
				r.Width -= 1;
				r.Height -= 1;
				BorderStyle3D eBorderStyle	= BorderStyle3D.RaisedInner;
				m_Pen.Color					= m_Palette.m_ColorTable.m_ItemBorder.Color;

				NUIRenderer.DrawBorder3D(g, r, eBorderStyle,
					m_Palette.m_ColorTable.m_Control.Color,
					m_Palette.m_ColorTable.m_ItemBorder.Color);
			}
		}

		/// <summary>
		/// DrawArrow
		/// </summary>
		/// <param name="button"></param>
		/// <param name="g"></param>

		internal void DrawTabArrowWinDefButtonArrow(NTabArrowButton button, Graphics g)
		{
			TabAlign nAlign			= TabAlign.Top;
			// The alignment comes from the owning strip two levels up, or from a tab control's
			// strip three levels up. Without either, no arrow is drawn.
			NTabStrip oTabStrip = button.Parent.Parent as NTabStrip;

			if(oTabStrip != null)
				nAlign				= oTabStrip.m_TabAlign;
			else
			{
				NTabControl oTabCtrl = button.Parent.Parent.Parent as NTabControl;

				if(oTabCtrl == null)
					return;

				nAlign			= oTabCtrl.tabHost.m_TabStrip.m_TabAlign;
			}


			Rectangle rect				= button.ClientRectangle;
			// The glyph box sits four pixels inside the button and is rounded up to even sizes. A
			// 17x17 button gives 9x9, then 10x10.
			rect.Inflate(-4, -4);

			rect.Width					+= rect.Width % 2;
			rect.Height					+= rect.Height % 2;
			Color	clrDarkDark			= NColorHelper.DarkDark(button.BackColor);			

			// Under WindowsDefault, a pressed glyph moves one pixel down and right, like a pushed
			// classic button.
			if(button.m_Info.m_State == InteractiveState.Pressed && 
				this.m_Palette.Scheme == ColorScheme.WindowsDefault)
				rect.Offset(1, 1);

			// The close glyph ignores alignment and is drawn one pixel smaller than the even box.
			if(button.m_bBtnType == TabArrowbuttonType.Close)
			{
				rect.Width			-= 1;
				rect.Height			-= 1;
				NGlyphRenderer.DrawCloseGlyph(g, rect, clrDarkDark);
			}
			else
			{	
				Direction nDirection	= default(Direction); 

				switch(nAlign)
				{
				
					// On vertical strips, scroll arrows point left or right in the middle half of
					// the box's height. The drop-down arrow points down in a box half as wide.
					case TabAlign.Left:
					case TabAlign.Right:
						switch(button.m_bBtnType)
						{
							case TabArrowbuttonType.LeftScroll:
							case TabArrowbuttonType.RightScroll:
								nDirection			= button.m_bBtnType == 
									TabArrowbuttonType.LeftScroll ? 
									Direction.Left : Direction.Right;
								rect.Y			= rect.Top + rect.Height / 4;
								rect.Height		/= 2;
								break;

							case TabArrowbuttonType.DropDown :
								nDirection			= Direction.Bottom;
								rect.Width		/= 2;
								rect.X			= rect.Left + rect.Width / 4 + 1;
								break;
						}
						break;

					// On horizontal strips, LeftScroll points up and RightScroll points down, in
					// the middle half of the width, raised one pixel. The drop-down arrow points
					// right. With a 10x10 box, the scroll arrow box starts two pixels in and is
					// five pixels wide.
					case TabAlign.Top:
					case TabAlign.Bottom:

						switch(button.m_bBtnType)
						{
							case TabArrowbuttonType.LeftScroll:
							case TabArrowbuttonType.RightScroll:
								nDirection			= button.m_bBtnType == 
									TabArrowbuttonType.LeftScroll ? 
									Direction.Top : Direction.Bottom;
								rect.X				= rect.Left +  rect.Width / 4;
								rect.Width			/= 2;
								rect.Y				-= 1;
								break;

							case TabArrowbuttonType.DropDown :
								nDirection			= Direction.Right;
								rect.Y				= rect.Top +  rect.Height / 4 + 1 ;
								rect.Height			/= 2;
								break;
						}
						break;
				}

				// A disabled button draws its arrow with the enabled flag off.
				NUIRenderer.DrawArrow(g, rect, nDirection, clrDarkDark, button.Enabled);

			}
		}
	}
}
