namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	using Nevron.UI;

	/// <summary>
	/// <para>
	/// The NMenuRenderer class provides the rendering functionalities for menu windows.
	/// </para>
	/// 
	/// <para>
	/// The renderer performs the following operations:<br/>
	/// 
	/// - Rendering the menu background, the left column, the border, separators, check marks and shortcuts.<br/>
	/// - Providing service functions which calculate the image, text and shortcut rectangles
	/// of the menu commands.<br/>
	/// </para>
	/// </summary>
	/// <seealso cref="Nevron.UI.WinForm.Controls.NCommandRenderer"/>
	public class NMenuRenderer : NCommandRenderer
	{
		internal int m_LeftColumnWidth;
		internal bool m_bUseTextSelected;

		public NMenuRenderer(NMenuWindow parent)
			: base(parent)
		{
		}

		// Properties
		public int LeftColumnWidth
		{
			get
			{
				return m_LeftColumnWidth;
			}
		}

		// Methods
		public override void Update()
		{
			base.Update();
			// Keeps the window background matching the palette, so areas that are not repainted
			// use the menu color.
			m_Parent.BackColor = m_Palette.m_ColorTable.m_Menu.Color;
		}

		protected override void CreatePaletteCore()
		{
			m_Palette = new NUIPalette();
		}

		protected internal override Rectangle GetImageRect(NCommand comm)
		{
			Size szImage = m_Parent.CustomImageSize;
			Rectangle rcComm = comm.m_State.m_Bounds;

			int iLx = 4;
			// Centers the image vertically in the command row; a negative value means the image is
			// taller than the row.
			int iDelta = (rcComm.Height - szImage.Height) / 2;

			NMenuWindow menuParent = m_Parent as NMenuWindow;
			int l = comm.m_State.m_Bounds.Left + iLx;

			if (menuParent.m_Properties.ShowCheckMark)
			{
				// With check marks the column is doubled, so the image moves into the right half
				// and the left half is kept for the check.
				l += m_LeftColumnWidth / 2;
			}

			int t = comm.m_State.m_Bounds.Top + iDelta;
			return new Rectangle(new Point(l, t), szImage);
		}

		protected internal override Rectangle GetTextRect(NCommand comm)
		{
			Size sizeText = comm.m_State.m_TextSize;
			Rectangle rcIncFrame = comm.m_State.m_Bounds;
			Rectangle rc;

			if (!comm.m_Properties.IsSeparator)
			{
				// Ordinary commands place text 4 pixels right of the column, and widen it by 4
				// pixels of padding on each side.
				rc = new Rectangle(m_LeftColumnWidth + 4, rcIncFrame.Top, sizeText.Width + 2 * 4, rcIncFrame.Height);
				return rc;
			}			
	
			Rectangle rcShortcut = GetShortcutRect(comm);
			// For separators, the text is centered in the space left after the column, the
			// shortcut and three 4 pixel gaps.
			int iWidth = (rcIncFrame.Width - rcShortcut.Width - m_LeftColumnWidth - 3 * 4);

			// Example: a width of 200, no shortcut and a 26 pixel column leave 162 pixels, so a 60
			// pixel text starts at 26 + 51 = 77.
			int l = m_LeftColumnWidth + (iWidth - sizeText.Width) / 2;
			rc = new Rectangle(l, rcIncFrame.Top, sizeText.Width + 2 * 4, rcIncFrame.Height);
			return rc;
		}


		protected internal override void UpdateTextBrush(NCommand comm)
		{
			if (!comm.ActualEnabled)
			{
				m_Brush.Color = NColorHelper.ToGrayScale(m_Palette.m_ColorTable.m_MenuTextDisabled.Color, 0.6f);
				return;
			}

			CommandState compState = comm.m_State.m_State;
			switch (compState)
			{
				case CommandState.Default :
					m_Brush.Color = m_Palette.m_ColorTable.m_MenuText.Color;
					break;

				case CommandState.Pushed :
				case CommandState.Hovered :
					m_Brush.Color = m_Palette.m_ColorTable.m_MenuTextSelected.Color;
					break;

				case CommandState.DroppedDown :
					m_Brush.Color = m_bUseTextSelected ? m_Palette.m_ColorTable.m_MenuText.Color : m_Palette.m_ColorTable.m_MenuTextSelected.Color;
					break;
			}
		}

		public override void DrawText(NCommand comm, Graphics g)
		{
			base.DrawText(comm, g);

			if (comm.m_Properties.m_Shortcut.Key != Keys.None)
			{
				DrawShortcut(comm, g);
			}
		}

		protected internal override void DrawParentBackground(Graphics g)
		{
			if (!(m_Parent is NMenuWindow))
			{
				return;
			}

			// The column width is recomputed on every background paint, so the layout helpers
			// below read the value from the last paint.
			UpdateLeftColumnWidth();

			NMenuWindow menu = (NMenuWindow)m_Parent;

			// Fill with the background brush
			g.Clear(m_Palette.m_ColorTable.m_Menu.Color);

			// Draw image
			if (menu.m_Properties.Image.m_Image != null)
			{
				DrawParentBackgroundImage(g, menu);
			}

			// Draw the column
			if (m_LeftColumnWidth == 0 || !menu.m_Properties.ShowColumn)
			{
				return;
			}

			// The column is inset by 2 pixels on the top, left and bottom so it stays inside the
			// menu border.
			Rectangle columnRect = new Rectangle(2, 2, m_LeftColumnWidth, menu.Height - 4);
			LinearGradientMode gradMode = LinearGradientMode.Horizontal;

			// We inflate by one, because the gradient brush will check against
			// the left value, and on this value will be no gradient drawn.
			Rectangle gradRect = columnRect;
			// Example: a 26 pixel column at X=2 becomes a gradient rectangle from X=1 to X=29, so
			// the first filled column of pixels still gets the start color.
			gradRect.Inflate(1, 0);

			// The gradient rectangle still may be empty even if it meets all other
			// conditions, e.g. if the form width is 0! When the brush is created
			// there is not check against the rectangle and the creation always
			// fails!
			if (gradRect.Width == 0 || gradRect.Height == 0)
			{
				return;
			}

			LinearGradientBrush leftColumnBrush = new LinearGradientBrush(gradRect, m_Palette.m_ColorTable.m_LeftColumnStart.Color, m_Palette.m_ColorTable.m_LeftColumnEnd.Color, gradMode);
			g.FillRectangle(leftColumnBrush, columnRect);
			leftColumnBrush.Dispose();
		}

		protected internal override void DrawParentBorder(Graphics g)
		{
			// We always have the window.

			NMenuWindow menu = m_Parent as NMenuWindow;
			Rectangle rect;

			rect = new Rectangle(0, 0, menu.Width - 1, menu.Height - 1);

			// Draw the border
			m_Pen.Color = m_Palette.m_ColorTable.m_MenuBorder.Color;
			g.DrawRectangle(m_Pen, rect);

			// Exit if we don't have a parent item. Or if ours parent
			// is not a toolbar button. For anything else we do not draw a line
			if (menu.m_ParentItem == null)
			{
				return;
			}
			if (!(menu.m_ParentItem.m_Parent is NToolbar))
			{
				return;
			}

			// We can continue safely, because we know that we have a
			// parent control. Draw a line in the menu color over the edge
			// of our parent
			int iLeft = 0, iRight = 0, iTop = 0, iBottom = 0;
			NCommand comm = menu.m_ParentItem;

			if (comm == null)
			{
				return;
			}
			if (!(comm.m_Parent is NToolbar) || !(menu.DrawWhiteLine)) 
			{
				return;
			}

			// The parent button bounds are relative to the toolbar, so they go through screen
			// coordinates to reach menu client coordinates.
			rect = comm.m_Parent.RectangleToScreen(comm.m_State.m_Bounds);
			rect = menu.RectangleToClient(rect);

			Rectangle crMenu = menu.ClientRectangle;

			// Paints over the menu border where it touches the parent toolbar button, so the
			// button and the menu look joined. Every end point is clamped to 2 pixels inside the
			// client rectangle.
			switch(menu.m_Alignment)
			{
				case MenuAlignment.Bottom :
					iLeft = rect.Left + 1;
					iTop = iBottom = rect.Bottom - 1;
					iRight = Math.Min(rect.Right - 2, crMenu.Right - 2);
					break;

				case MenuAlignment.Right :
					iLeft = iRight = rect.Right - 1;
					iTop = rect.Top + 1;
					iBottom = Math.Min(rect.Bottom - 2, crMenu.Bottom - 2);
					break;

				case MenuAlignment.Left :
					iLeft = iRight = rect.Left;
					iTop = rect.Top + 1;
					iBottom = Math.Min(rect.Bottom - 2, crMenu.Bottom - 2);
					break;

				case MenuAlignment.Top :
					iLeft = rect.Left + 1;
					iTop = iBottom = rect.Top;
					iRight = Math.Min(rect.Right - 2, crMenu.Right - 2);
					break;

				// For any other alignment all four coordinates stay 0, so a single pixel is
				// painted at the origin.
				default :
					break;
			}

			m_Pen.Color = m_Palette.m_ColorTable.m_Menu.Color;
			g.DrawLine(m_Pen, iLeft, iTop, iRight, iBottom);
		}

		public override void DrawArrow(NCommand comm, Graphics g)
		{
			// Get the rect.
			Rectangle arrowRect = m_Parent.GetArrowRect(comm);
			// Shrinks the arrow rectangle by 3 pixels on each side. The triangle is made half as
			// wide as it is tall and moved 2 pixels to the right.
			arrowRect.Inflate(-3, -3);

			// Copy the rect and modify it according to the triangle (not the arrow)
			arrowRect.Width = arrowRect.Height / 2;
			arrowRect.X += 2;

			// Draw the triangle
			NUIRenderer.DrawArrow(g, arrowRect, Direction.Right, m_Brush.Color, true);
		}

		public override void DrawSeparator(NCommand comm, Graphics g)
		{
			Rectangle rect = comm.m_State.m_Bounds;
			int l, t, r;
			Color old;
			bool windows;

			windows = m_Palette.IsWindowsClassicThemeEnabled;

			l = rect.Left + m_LeftColumnWidth + 4;
			
			old = m_Pen.Color;

			m_Pen.Color = m_Palette.m_ColorTable.m_MenuBorder.Color;
			// The line is drawn 3 pixels above the separator bounds and runs to rect.Width, not to
			// rect.Right.
			g.DrawLine(m_Pen, l, rect.Top - 3, rect.Width, rect.Top - 3);

			if (windows)
			{
				m_Pen.Color = SystemColors.ControlLightLight;
				g.DrawLine(m_Pen, l, rect.Top - 2, rect.Width, rect.Top - 2);
			}

			// Restores the shared pen color, because other drawing code reuses m_Pen.
			m_Pen.Color = old;
		}

		public override void DrawCommandBackground(NCommand comm, Graphics g)
		{
			Rectangle rect = comm.m_State.m_Bounds;

			switch (comm.m_State.m_State)
			{
				case CommandState.Hovered :
					FillHover(g, rect, 90f);
					break;

				case CommandState.DroppedDown :
				{
					// When dropped-down items use the normal text color, the hover background is
					// skipped, so the item looks unselected.
					if (this.m_bUseTextSelected)
						return;
					else
						FillHover(g, rect, 90f);
				}
					break;
			}

			if (comm.ActualChecked)
			{
				DrawCheckMark(comm, g);
			}
		}

		public override void DrawCommandBorder(NCommand comm, Graphics g)
		{
			Rectangle rect = comm.m_State.m_Bounds;
			bool drawLines = true;

			switch (comm.m_State.m_State)
			{
				case CommandState.Default :
					drawLines = false;
					break;

				case CommandState.Hovered :
					m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
					break;

				case CommandState.DroppedDown :
				{
					if (this.m_bUseTextSelected) 
						return;

					m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
				}
					break;
			}

			if (!drawLines)
			{
				return;
			}

			// Shrink the rect, because of the way the DrawLine method works
			// and draw a border
			rect.Width -= 1;
			rect.Height -= 1;
			g.DrawRectangle(m_Pen, rect);

			// The inner white highlight is drawn only for blended, non-opaque looks.
			if (m_Palette.BlendStyle == BlendStyle.Flat || m_Palette.m_Look == NToolbarPaletteLook.Opaque)
				return;

			rect.Inflate(-1, -1);
			m_Pen.Color = Color.White;
			g.DrawRectangle(m_Pen, rect);
		}

		internal void UpdateLeftColumnWidth()
		{
			if (!(m_Parent is NMenuWindow))
			{
				return;
			}

			NMenuWindow menu = (NMenuWindow)m_Parent;

			// Calculate the left column width
			Size szImage = menu.m_Properties.CustomImageSize;

			// Column width is the custom image width plus 10 pixels of padding, e.g. a 16 pixel
			// image gives 26; with check marks it doubles to 52, and it is 0 when UseColumn is
			// off.
			m_LeftColumnWidth = szImage.Width + 10; // 4 + 2 + 2 + 2

			// Double the size
			if (menu.m_Properties.ShowCheckMark)
			{
				m_LeftColumnWidth *= 2;
			}

			// Check and if needed zero out
			if (!menu.m_Properties.UseColumn)
			{
				m_LeftColumnWidth = 0;
			}
		}

		protected internal virtual void DrawShortcut(NCommand comm, Graphics g)
		{
			Rectangle rect = GetShortcutRect(comm);
			g.DrawString(comm.m_Properties.m_Shortcut.ToString(), m_Parent.Font, m_Brush, rect, m_StringFormat);
		}

		protected internal virtual void DrawCheckMark(NCommand comm, Graphics g)
		{
			NMenuWindow menu = m_Parent as NMenuWindow;
			Rectangle command = comm.m_State.m_Bounds;
			Rectangle check = new Rectangle(0, 0, 0, 0);
			bool image = (comm.GetImage() != null);

			Size szImage = m_Parent.CustomImageSize;

			check.X = command.Left + 1;
			check.Y = command.Top + 1;
			check.Height = command.Height - 2 - 1;
			check.Width = command.Height - 2 - 1;

			// A plain check glyph is drawn when there is no image or when the column has room
			// reserved for checks. Otherwise the checked state is shown as a framed box behind the
			// image.
			if (!image || menu.m_Properties.ShowCheckMark)
			{
				DrawCheck(comm, g, check);
			}
			else
			{
				Rectangle imgRect = GetImageRect(comm);
				check = new Rectangle(command.Left + 1, command.Top + 1, imgRect.Width + 5, command.Height - 2 - 1);

				// Other states, such as Pushed, get no fill, only the border.
				switch (comm.m_State.m_State)
				{
					case CommandState.Default :
						FillCheck(g, check, 0);
						break;

					case CommandState.Hovered:
						FillPush(g, check, 0);
						break;
				}

				m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
				g.DrawRectangle(m_Pen, check);
			}
		}

		protected internal virtual void DrawCheck(NCommand comm, Graphics g, Rectangle r)
		{
			Rectangle glyph = r;
			// The glyph is inset by 6 pixels on each side, so a check box smaller than about 13
			// pixels gives an empty or negative glyph rectangle.
			glyph.Inflate(-6, -6);

			Color mark = Color.Empty;
			Color button = Color.Empty;
			Color border = Color.Empty;
			bool fill = true;
			bool drawBorder = true;

			CommandState compState = comm.m_State.m_State;
			switch (compState)
			{
				case CommandState.Default :
					mark = m_Palette.m_ColorTable.m_LeftColumnStart.Color;
					button = m_Palette.m_ColorTable.m_MenuText.Color;
					border = m_Palette.m_ColorTable.m_MenuBorder.Color;
					break;

				default :
					mark = m_Palette.m_ColorTable.m_ToolbarTextSelected.Color;
					button = m_Palette.m_ColorTable.m_MenuTextSelected.Color;
					border = m_Palette.m_ColorTable.m_Border.Color;
					// In non-default states the fill and border appear only with the flat blend
					// style.
					drawBorder = fill = (m_Palette.BlendStyle == BlendStyle.Flat);
					break;
			}

			// Fill
			if (fill)
			{
				m_Brush.Color = mark;
				g.FillRectangle(m_Brush, r);
			}

			// Glyph
			NUIRenderer.DrawCheckGlyph(g, glyph, button);

			// Border
			if (!drawBorder)
				return;

			m_Pen.Color = border;
			g.DrawRectangle(m_Pen, r);
		}

		protected internal virtual void DrawParentBackgroundImage(Graphics g, NMenuWindow menu)
		{
			Rectangle rcClient = menu.ClientRectangle;
			rcClient.Inflate(-1, -1);

			if (menu.m_Properties.ShowColumn)
			{
				// With the column shown, the image area leaves out the column and a 1 pixel margin
				// around it.
				rcClient.Y += 1; rcClient.Height -= 2;
				rcClient.X += m_LeftColumnWidth + 1; rcClient.Width -= m_LeftColumnWidth + 2;
			}

			menu.m_Properties.Image.m_DestRect = rcClient; 
			NUIRenderer.DrawImage(g, menu.m_Properties.Image);
		}

		protected internal virtual Rectangle GetShortcutRect(NCommand comm)
		{
			Size sizeShortcut = comm.m_State.m_ShortcutSize;
			// Commands with no measured shortcut get an empty rectangle, and the caller then draws
			// nothing visible there.
			if (sizeShortcut == Size.Empty)
				return Rectangle.Empty;

			Rectangle rect = comm.m_State.m_Bounds;
			int iSkip = 2;
			// Submenu commands leave room for the arrow width at the right edge. Other commands
			// leave 2 pixels.
			if (comm.HasItems()) 
				iSkip = m_Parent.m_iArrowWidth;

			return new Rectangle(rect.Width - sizeShortcut.Width - iSkip,
				rect.Top, sizeShortcut.Width, rect.Height);
		}

	}
}
