/*
 * Paints a navigation pane's button items, caption, gripper, toolbar background, toolbar commands
 * and outer border, picking colors by the palette's color scheme. WindowsDefault draws
 * visual-style Rebar parts when themes are on and 3D borders otherwise. Standard draws flat fills
 * with a frame. Every other scheme draws gradients. DrawItem stores the parent pane in
 * m_NavigationPane before drawing background, text and image in that order, and DrawItemText reads
 * that field, so text drawing depends on DrawItem having run first. The inherited m_Brush and
 * m_Pen are shared, and each method sets their color just before using them.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents the renderer for the NNavigationPane class.
	/// </summary>
	public class NNavigationPaneRenderer : NControlRenderer
	{
		#region Constructors

		public NNavigationPaneRenderer() 
		{
		}

		/// <summary>
		/// DrawItem casts m_Parent back to NNavigationPane, so the parent given here should be a
		/// navigation pane.
		/// </summary>
		public NNavigationPaneRenderer(NNavigationPane pane) : base(pane) 
		{
		}

		#endregion


		#region Drawing

		// DRAW ITEM
		public virtual void DrawItem(Graphics g, NButtonItem item)
		{
			// get the parent navigation pane
			m_NavigationPane = (NNavigationPane)m_Parent;
			// A null parent yields null from the cast and nothing is drawn; a parent of another
			// type would make the cast throw instead.
			if(m_NavigationPane == null) return;

			// dispatch to the color scheme
			switch(m_Palette.m_Scheme)
			{
				case ColorScheme.WindowsDefault:
					DrawItemWindowsDefault(g, item);
					break;

				case ColorScheme.Standard:
					DrawItemStandard(g, item);
					break;

				default:
					// Any scheme other than WindowsDefault and Standard gets the gradient look.
					DrawItemDefault(g, item);
					break;
			}

			// draw the item text
			DrawItemText(g, item);

			// draw the item image
			DrawItemImage(g, item);
		}

		// DRAW GRIPPER
		public virtual void DrawGripper(Graphics g, Rectangle bounds)
		{
			Color color1 = Color.Empty;
			Color color2 = Color.Empty;

			int width = 36;
			// Centers a fixed 36-pixel gripper with integer division: with bounds.Left 10 and
			// Width 100 the gripper starts at 10 + 64 / 2 = 42. Bounds narrower than 36 push it
			// left of bounds.Left.
			int left = bounds.Left + (bounds.Width - width) / 2;
			Rectangle gripperBounds = new Rectangle(left, bounds.Top + 1, width, bounds.Height);

			// dispatch to the color scheme
			switch(m_Palette.m_Scheme)
			{
				case ColorScheme.WindowsDefault:
				case ColorScheme.Standard:
					m_Brush.Color = m_Palette.m_ColorTable.m_Control.Color;
					g.FillRectangle(m_Brush, bounds);

					// Trims the 1-pixel top offset plus one more pixel so the gripper stays above
					// the dark bottom line drawn below.
					gripperBounds.Height -= 2;

					NGripperRenderer.DrawGripper(g, gripperBounds, m_Palette.m_ColorTable.m_Control.Color, GripperStyle.ThreePattern, Orientation.Vertical);

					m_Pen.Color = NColorHelper.Dark(m_Palette.m_ColorTable.m_Control.Color);
					// Uses Bottom - 1 and Right - 1 because Rectangle.Bottom and Right lie one
					// pixel past the last painted row and column.
					g.DrawLine(m_Pen, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
					break;

				default:
					// draw the gripper area background
					color1 = m_Palette.m_ColorTable.m_frontSharp.Color;
					color2 = ControlPaint.Dark(color1, 0.2f);

					// An angle of 90 runs the gradient from top to bottom; the brush is built per
					// call and disposed right after the fill.
					LinearGradientBrush brush = new LinearGradientBrush(bounds, color1, color2, 90);
					g.FillRectangle(brush, bounds);
					brush.Dispose();

                    // The gradient look uses the two-dot gripper pattern, while the flat schemes
                    // use the three-dot one.
                    NGripperRenderer.DrawGripper(g, gripperBounds, color1, GripperStyle.TwoPattern, Orientation.Vertical);
					break;
			}
		}

		// DRAW CAPTION
		public virtual void DrawCaption(Graphics g, NButtonItem item)
		{
			Color color1 = Color.Empty;
			Color color2 = Color.Empty;

			Rectangle captionBounds = item.Bounds;

			// draw the caption area background
			switch(m_Palette.m_Scheme)
			{
				case ColorScheme.WindowsDefault:
					m_Brush.Color = NColorHelper.Dark(m_Palette.m_ColorTable.m_Control.Color);
					g.FillRectangle(m_Brush, captionBounds);
					break;
				
				case ColorScheme.Standard:
					m_Brush.Color = m_Palette.m_ColorTable.m_frontSharp.Color;
					g.FillRectangle(m_Brush, captionBounds);
					break;

				default:
					// The window-fill light and dark shades give a top-to-bottom gradient across
					// the caption.
					color1 = m_Palette.m_ColorTable.m_windowFill.Light;
					color2 = m_Palette.m_ColorTable.m_windowFill.Dark;
			
					LinearGradientBrush brush = new LinearGradientBrush(captionBounds, color1, color2, 90);
					g.FillRectangle(brush, captionBounds);
					brush.Dispose();
					break;
			}

			// draw the item image
			DrawItemImage(g, item);
			
			// get the render cache
			NUIItemRenderCache cache = item.GetRenderCache(g);
			
			// draw the item text
			string sText = cache.Text;
			// Without caption text only the background and image are painted.
			if(sText == null) return;

			Rectangle textBounds = cache.TextBounds;
			// Text is skipped when the caption rectangle itself has zero width or height.
			if(captionBounds.Width == 0 || captionBounds.Height == 0) return;

			Font font = item.Font;
			// Enabled caption text is always white, whatever the scheme; disabled text uses the
			// system gray text color.
			Color color = Color.White;
			if(!item.Enabled) 
			{
				color = SystemColors.GrayText;
			}

			// The item's GDI text format mask is passed as the DrawText alignment flags.
			int allignment = item.GdiTextFormat.FormatMask;
			NTextRenderer.DrawText(g, font, textBounds, sText, color, allignment, TextOrientation.Horizontal);
		}

		// DRAW TOOLBAR BACKGROUND
		public virtual void DrawToolbarBackground(Graphics g, Rectangle r)
		{
			// Graphics.Clear paints the whole drawing surface, so r is used only by the gradient
			// branch.
			switch(m_Palette.m_Scheme)
			{
				case ColorScheme.Standard:
					g.Clear(m_Palette.m_ColorTable.m_Control.Color);
					break;				

				case ColorScheme.WindowsDefault:
					if(m_Palette.m_ThemeEnabled) 
					{
						g.Clear(m_Palette.m_ColorTable.m_Control.Color);
					}
					else
					{
						// Without themes the toolbar gets a darker shade of the control color.
						g.Clear(NColorHelper.Dark(m_Palette.m_ColorTable.m_Control.Color));
					}

					break;

				default:
					FillDefault(g, r, 90);
					break;
			}	
		}

		// DRAW TOOLBAR NCOMMAND
		public virtual void DrawToolbarCommand(Graphics g, NCommand comm)
		{
			// The background goes first so the image paints over it.
			DrawCommandBackground(g, comm);
			DrawCommandImage(g, comm);
		}

		#endregion


		#region Protected Methods

		protected virtual void DrawItemDefault(Graphics g, NButtonItem item)
		{
			Rectangle rItem = item.Bounds;
			Rectangle rBackFill = rItem;

			// The gradient brush spans one pixel past the item on every side, while only rItem is
			// filled, so the filled area lies wholly inside the gradient's extent.
			rBackFill.Inflate(1, 1);

			bool bChecked = item.Checked;

			// determine the colors of the item
			Color topColor = Color.Empty;
			Color bottomColor = Color.Empty;

			// Hot picks push colors when checked and hover colors otherwise, Pressed always picks
			// push colors, and any other state picks press colors when checked or the
			// light-to-sharp front colors when not.
			switch(item.ItemState)
			{
				case ItemState.Hot:
					if(bChecked)
					{
						topColor = m_Palette.m_ColorTable.m_menuPushHover.Color;
						bottomColor = m_Palette.m_ColorTable.m_menuPushFill.Color;
					}
					else
					{
						topColor = m_Palette.m_ColorTable.m_menuHover.Color;
						bottomColor = m_Palette.m_ColorTable.m_menuFill.Color;
					}

					break;

				case ItemState.Pressed:
					topColor = m_Palette.m_ColorTable.m_menuPushHover.Color;
					bottomColor = m_Palette.m_ColorTable.m_menuPushFill.Color;
					break;

				default:
					if(bChecked)
					{
						topColor = m_Palette.m_ColorTable.m_menuPress.Color;
						bottomColor = m_Palette.m_ColorTable.m_menuSelectedPressFill.Color;
					}
					else
					{
						topColor = m_Palette.m_ColorTable.m_frontLight.Color;
						bottomColor = m_Palette.m_ColorTable.m_frontSharp.Color;
					}
					break;
			}

			// draw the item background
			LinearGradientBrush brush = new LinearGradientBrush(rBackFill, topColor, bottomColor, 90);
			// Applies the palette's blend style to the gradient before filling.
			NBrushHelper.ApplyBlend(brush, m_Palette.BlendStyle);

			g.FillRectangle(brush, rItem);
			brush.Dispose();

			m_Pen.Color = m_Palette.m_ColorTable.m_controlDark.Color;
			// A dark separator line along the item's last row divides stacked buttons.
			g.DrawLine(m_Pen, rItem.Left, rItem.Bottom - 1, rItem.Right - 1, rItem.Bottom - 1);
		}

		// DRAW ITEM WINDOWS DEFAULT
		protected virtual void DrawItemWindowsDefault(Graphics g, NButtonItem item)
		{
			Rectangle rItem = item.Bounds;
			bool bChecked = item.Checked;

			// determine which color scheme to use
			if(m_Palette.m_ThemeEnabled)
			{
				// Draws Rebar part 1; the state value is 6 for hot and checked, 2 for hot, 3 for
				// pressed, 5 for checked and 0 otherwise.
				int myPart = 1;
				int myState = 0;

				switch(item.ItemState)
				{
					case ItemState.Hot:
						myState = (bChecked) ? 6 : 2;
						break;

					case ItemState.Pressed:
						myState = 3;
						break;

					default:
						myState = (bChecked) ? 5 : 0;
						break;
				}
				
				NUxTheme.DrawThemeBackground(WindowClass.Rebar,
					g, myPart, myState, rItem);
			}
			else
			{
				// Without themes the border starts raised and switches to the Hot style only for
				// an unchecked hot item; any checked or pressed item gets the lowered style.
				BorderStyle3D style = BorderStyle3D.ThinRaised;

				m_Brush.Color = NColorHelper.Dark(m_Palette.m_ColorTable.m_Control.Color);
				g.FillRectangle(m_Brush, rItem);

				switch(item.ItemState)
				{
					case ItemState.Normal:
						if(bChecked) style = BorderStyle3D.ThinLoweredHiLight;
						break;

					case ItemState.Hot:
						if(!bChecked) 
						{
							style = BorderStyle3D.Hot;
						}
						else
						{
							style = BorderStyle3D.ThinLoweredHiLight;
						}

						break;

					case ItemState.Pressed:
						style = BorderStyle3D.ThinLoweredHiLight;
						break;
				}

				// Shrinks the rectangle by one pixel before drawing the border, as the other
				// border paths in this class do.
				rItem.Width -= 1;
				rItem.Height -= 1;

				DrawBorder3D(g, rItem, style, m_Palette.m_ColorTable.m_Control.Color, Color.Empty);	
			}
		}

		// DRAW ITEM STANDARD
		protected virtual void DrawItemStandard(Graphics g, NButtonItem item)
		{
			Rectangle itemBounds = item.Bounds;
			bool bChecked = item.Checked;

			Color fill = Color.Empty;
			bool bBorder = true;

			// Only an unchecked item in the default state gets a borderless control-color fill;
			// every other case gets a framed fill.
			switch(item.ItemState)
			{
				default:
					if(bChecked)
					{
						fill = m_Palette.m_ColorTable.m_menuPress.Color;
					}
					else
					{
						fill = m_Palette.m_ColorTable.m_Control.Color;
						bBorder = false;
					}

					break;

				case ItemState.Hot:
					if(bChecked)
					{
						fill = m_Palette.m_ColorTable.m_menuPushHover.Color;
					}
					else
					{
						fill = m_Palette.m_ColorTable.m_menuHover.Color;
					}
					
					break;

				case ItemState.Pressed:
					fill = m_Palette.m_ColorTable.m_menuPushHover.Color;
					break;
			}

			// fill the rectangle
			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = fill;

			g.FillRectangle(brush, itemBounds);

			if(!bBorder) return;

			m_Pen.Color = m_Palette.m_ColorTable.m_menuFrame.Color;

			// Graphics.DrawRectangle covers Width + 1 by Height + 1 pixels, so shrinking by one
			// keeps the frame inside the item.
			itemBounds.Width -= 1;
			itemBounds.Height -= 1;

			g.DrawRectangle(m_Pen, itemBounds);

		}

		// DRAW ITEM TEXT
		protected virtual void DrawItemText(Graphics g, NButtonItem item)
		{
			// get the render cache
			NUIItemRenderCache cache = item.GetRenderCache(g);
			
			// draw the item text
			string sText = cache.Text;
			if(sText == null) return;

			Rectangle textBounds = cache.TextBounds;
			// Empty text bounds mean there is nowhere to draw, so nothing is painted.
			if(textBounds.Width == 0 || textBounds.Height == 0) return;

			// Reads the pane stored by DrawItem, so calling this method before DrawItem would fail
			// on a null pane.
			Font font = m_NavigationPane.m_ItemsFont;
			TextOrientation textOrientation = item.TextOrientation;

			// get the color to use for drawing the text
			Color textColor = Color.Empty;
			if(!item.Enabled)
			{
				// Disabled text uses a grayed variant of the text color with a -60 adjustment.
				textColor = m_Palette.m_ColorTable.m_Text.GetGrayed(-60);
			}
			else
			{
				// dispatch to the color scheme
				switch(m_Palette.m_Scheme)
				{
					case ColorScheme.WindowsDefault:
						// Themed WindowsDefault keeps the normal text color; unthemed uses the
						// major menu border color.
						textColor = (m_Palette.m_ThemeEnabled) ? m_Palette.m_ColorTable.m_Text.Color : m_Palette.m_ColorTable.m_menuBorderMajor.Color;
						break;

					default:
						switch(item.ItemState)
						{
							case ItemState.Hot:
							case ItemState.Pressed:
								textColor = m_Palette.m_ColorTable.m_menuBorderMajor.Color;
								break;

							default:
								// Checked items at rest share the highlight text color of hot and
								// pressed items.
								textColor = (item.Checked) ? m_Palette.m_ColorTable.m_menuBorderMajor.Color : m_Palette.m_ColorTable.m_Text.Color;
								break;
						}

						break;
				}
			}

			int allignment = item.GdiTextFormat.FormatMask;
			NTextRenderer.DrawText(g, font, textBounds, sText, textColor, allignment, textOrientation);
		}

		// DRAW ITEM IMAGE
		protected virtual void DrawItemImage(Graphics g, NButtonItem item)
		{
			// Refreshes the render cache before rendering so the image uses the current layout.
			item.UpdateRenderCache(g);
			item.RenderImage(g);
		}

		// DRAW TOOLBAR COMMAND BACKGROUND
		protected virtual void DrawCommandBackground(Graphics g, NCommand comm)
		{
			// dispatch to the color scheme
			switch(m_Palette.m_Scheme)
			{
				case ColorScheme.WindowsDefault:
					DrawCommandBackgroundWinDef(g, comm);
					break;

				case ColorScheme.Standard:
					DrawCommandBackgroundStandard(g, comm);
					break;

				default:
				
					// In the gradient look, an unchecked command in the default state, or in any
					// state not listed, gets no background, and the toolbar fill shows through.
					Rectangle rButton = comm.m_State.m_Bounds;
					float angle = 90;

					switch(comm.m_State.m_State)
					{
						case CommandState.Default:
							if(comm.m_bChecked) 
							{
								// draw checked
								FillCheck(g, rButton, angle);
								return;
							}
							break;

						case CommandState.Hovered:
							if(comm.m_bChecked)
							{
								// draw checked fill
								FillPush(g, rButton, angle);
							}
							else
							{
								FillHover(g, rButton, angle);
							}
						
							// A hovered command gets either the push or the hover fill and nothing
							// more.
							return;

						case CommandState.Pushed:
							FillPush(g, rButton, angle);
							break;
					}
					break;
			}	
		}

		// DRAW COMMAND BACKGROUND
		protected virtual void DrawCommandBackgroundWinDef(Graphics g, NCommand comm)
		{
			Rectangle rect = comm.m_State.m_Bounds;
			bool bChecked = comm.m_bChecked;


            // Windows default fill
            if(!m_Palette.m_ThemeEnabled)
			{
				BorderStyle3D style = BorderStyle3D.ThinRaised;

				switch(comm.m_State.m_State)
				{
					case CommandState.Default:
						if(bChecked) style = BorderStyle3D.ThinLoweredHiLight;
						break;

					case CommandState.Hovered:
						if(!bChecked) 
						{
							style = BorderStyle3D.Hot;
						}
						else
						{
							style = BorderStyle3D.ThinLoweredHiLight;
						}

						break;

					case CommandState.Pushed:
						style = BorderStyle3D.ThinLoweredHiLight;
						break;
				}

				rect.Width -= 1;
				rect.Height -= 1;

				DrawBorder3D(g, rect, style, m_Palette.m_ColorTable.m_Control.Color, Color.Empty);	

				return;
			}

			// themed fill
			int myPart = 1;
			int myState = 0;
		
			switch(comm.m_State.m_State)
			{
				case CommandState.Default:
					if(bChecked) myState = 5;
					break;

				case CommandState.Hovered:
					myState = (bChecked) ? 6 : 2;
					break;

				case CommandState.DroppedDown:
					// A dropped-down command uses part -1 with state 0; every other state draws
					// part 1.
					myPart = -1;
					break;

				case CommandState.Pushed:
					myState = 3;
					break;
			}
			
			NUxTheme.DrawThemeBackground(WindowClass.Rebar,
				g, myPart, myState, rect);
		}

		// DRAW TOOLBAR COMMAND BACKGROUND STANDARD
		protected virtual void DrawCommandBackgroundStandard(Graphics g, NCommand comm)
		{
			Rectangle rect = comm.m_State.m_Bounds;
			bool bChecked = comm.m_bChecked;

			Color background = Color.Empty;
			bool drawBorder = true;

			switch(comm.m_State.m_State)
			{
				case CommandState.Default:
					if(bChecked)
					{
						background = m_Palette.m_ColorTable.m_menuPress.Color;
					}
					else
					{
						// An unchecked command at rest keeps Color.Empty, whose alpha is zero, so
						// the fill below paints nothing visible and no frame is drawn.
						drawBorder = false;
					}
					break;

				case CommandState.Hovered:
					if(bChecked)
					{
						background = m_Palette.m_ColorTable.m_menuPushHover.Color;
					}
					else
					{
						background = m_Palette.m_ColorTable.m_menuHover.Color;
					}
					break;

				case CommandState.Pushed:
					background = m_Palette.m_ColorTable.m_menuPushHover.Color;
					break;
			}

			// fill the button rectangle
			m_Brush.Color = background;
			g.FillRectangle(m_Brush, rect);

			if(!drawBorder) return;

			rect.Width -= 1;
			rect.Height -= 1;

			m_Pen.Color = m_Palette.m_ColorTable.m_menuFrame.Color;
			g.DrawRectangle(m_Pen, rect);
		}

		// DRAW TOOLBAR COMMAND IMAGE
		protected virtual void DrawCommandImage(Graphics g, NCommand comm)
		{
			// dispatch to the command type
			if(comm is NConfigureToolbarCommand)
			{
				// The configure command draws arrow glyphs in place of an image.
				DrawConfigureCommandImage(g, comm);
				return;
			}

			// get the image
			Image image = comm.GetImage();
			if(image == null) return;

			Rectangle rectCommand = comm.m_State.m_Bounds;
			Size sizeImage = comm.m_Parent.m_ImageSize;

			// Insets the image 3 pixels from the left and centers it vertically: with a command
			// top of 4, a height of 24 and a 16-pixel image, the image top is 4 + 8 / 2 = 8.
			Rectangle rImage = new Rectangle(rectCommand.Left + 3 , rectCommand.Top + (rectCommand.Height - sizeImage.Height)/ 2, sizeImage.Width, sizeImage.Height);
			bool lowerIcon = (m_Palette.m_Scheme == ColorScheme.WindowsDefault) ;

			if(lowerIcon)
			{
				// Only the WindowsDefault scheme shifts a pushed icon one pixel down and right to
				// suggest a pressed button.
				if(comm.m_State.m_State == CommandState.Pushed)
				{
					rImage.Offset(1, 1);
				}
			}

			Rectangle rImageSource = new Rectangle(0, 0, image.Width, image.Height);

            // Draws the whole source image into rImage and passes along the command's disabled
            // state.
            NImageRenderer.DrawImage(g, image, rImageSource, rImage, System.Drawing.Drawing2D.WrapMode.Clamp, !comm.m_bEnabled, 1f);
		}

		// DRAW CONFIGURE IMAGE
		protected virtual void DrawConfigureCommandImage(Graphics g, NCommand comm)
		{
			Rectangle bounds = comm.m_State.m_Bounds;
			int width = 8;
			int height = 6;
			// With bounds (0, 0, 16, 22), left = 0 + 8 / 2 + 1 = 5 and top = 0 + 16 / 2 - 2 = 6,
			// giving a double arrow at (5, 6, 8, 6) and a 6 by 3 down arrow at (5, 13).
			int left = bounds.Left + (bounds.Width - width) / 2 + 1;
			int top = bounds.Top + (bounds.Height - height) / 2 - 2;
			Rectangle arrowBounds1 = new Rectangle(left, top, width, height);
			Rectangle arrowBounds2 = new Rectangle(left, top + height + 1, 6, 3);
			Color color;

			switch(comm.m_State.m_State)
			{
				case CommandState.Pushed:
				case CommandState.Hovered:
					// Hovered and pushed commands draw the glyph in the highlight color, and all
					// other states use the text color.
					color = m_Palette.m_ColorTable.m_menuBorderMajor.Color;
					break;
			
				default:
					color = m_Palette.m_ColorTable.m_Text.Color;
					break;
			}

			NGlyphRenderer.DrawDoubleArrow(g, arrowBounds1, Direction.Right, color);
			NGlyphRenderer.DrawArrow(g, arrowBounds2, Direction.Bottom, color, true);
		}

		#endregion


		#region External

		protected internal override void DrawParentBorder(Graphics g)
		{
			Rectangle r = m_Parent.ClientRectangle;
			// Shrinks the client rectangle so the border's right and bottom edges land on the last
			// visible pixels.
			r.Width -= 1;
			r.Height -= 1;

			BorderStyle3D style = BorderStyle3D.FlatBorder;
			Color fillColor = Color.Empty;
			Color borderColor = Color.Empty;

			// dispatch to the color scheme
			switch(m_Palette.m_Scheme)
			{
				// Themed WindowsDefault and the gradient schemes draw a flat dark border with no
				// fill; unthemed WindowsDefault and Standard draw a lowered 3D border filled with
				// the control color.
				case ColorScheme.WindowsDefault:
					if(m_Palette.m_ThemeEnabled)
					{
						style = BorderStyle3D.FlatBorder;
						borderColor = m_Palette.m_ColorTable.m_controlDark.Color;
					}
					else
					{
						style = BorderStyle3D.ThinLoweredHiLight;
						fillColor = m_Palette.m_ColorTable.m_Control.Color;
					}
					break;

				case ColorScheme.Standard:
					style = BorderStyle3D.ThinLoweredHiLight;
					fillColor = m_Palette.m_ColorTable.m_Control.Color;
					break;

				default:
					style = BorderStyle3D.FlatBorder;
					borderColor = m_Palette.m_ColorTable.m_controlDark.Color;
					break;
			}

			// draw the border
			DrawBorder3D(g, r, style, fillColor, borderColor);
		}

		#endregion


		#region Fields

		/// <summary>
		/// Set by each DrawItem call and read by DrawItemText.
		/// </summary>
		internal NNavigationPane m_NavigationPane;

		#endregion
	}
}
