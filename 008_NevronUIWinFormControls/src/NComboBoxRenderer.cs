/*
 * Paints the parts of a combo box: the border of its drop-down list, the selected-item area, the
 * outer frame, the drop-down button and its arrow. Every method reaches the combo by casting the
 * list (m_Parent) to NComboBoxList and taking its m_Parent. Most parts have two paths: one for the
 * WindowsDefault scheme, which splits further into classic or XP-themed drawing, and a palette
 * path for the other schemes. GetComboBorderColor is the single source of the border colour for
 * the list border, the frame and the button separator. The shared m_Pen and m_Brush are recoloured
 * just before each draw, so the order of the steps matters.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

using Nevron.UI.WinForm.Docking;
using Nevron.Diagnostics;
using Nevron.UI;
using Nevron.Utility; 
using Nevron.UI.WinForm.Window; 

namespace Nevron.UI.WinForm.Controls
{
	public class NComboBoxRenderer : NListBoxRenderer
	{
		public NComboBoxRenderer(NComboBoxList list):base(list)
		{
		}

		/// <summary>
		/// Draws two nested one-pixel rings inside the drop-down list. For a 100x80 list the outer
		/// ring is (0,0,99,79) and the inner one is (1,1,97,77).
		/// </summary>
		protected internal override void DrawParentBorder(Graphics g)
		{
			// ----- Check for need object
			NListBox list = m_Parent as NListBox; 
			if (list == null)
				return;
			NComboBox combo = ((NComboBoxList)m_Parent).m_Parent;
			if (combo == null)
				return;

			// ----- Draw Border
			Color colBorder = GetComboBorderColor ();
			Rectangle r = new Rectangle(0, 0, list.Width, list.Height); 
			// Windows-default look: the outer ring gets the border colour and the inner ring is
			// blanked with the list's own background.
			if (m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				r.Width -= 1; r.Height -= 1; 
				m_Pen.Color = colBorder; 
				g.DrawRectangle(m_Pen, r); 
				r.Inflate(-1, -1);
				m_Pen.Color = list.BackColor; 
				g.DrawRectangle(m_Pen, r); 
				return;
			}

			// Other schemes paint the inner ring in the menu background first and then step out
			// one pixel for the border-coloured ring. Width and Height are reduced because
			// DrawRectangle covers Width+1 pixels.
			r.Width -= 1; r.Height -= 1; r.Inflate(-1, -1);
			m_Pen.Color = m_Palette.m_ColorTable.MenuBack.Color; 
			g.DrawRectangle(m_Pen, r); 
			m_Pen.Color = colBorder;
			r.Inflate(1, 1);
			g.DrawRectangle(m_Pen, r); 
		}

		/// <summary>
		/// Paints the combo's selected-item area by reusing the list's DrawItem.
		/// </summary>
		protected internal virtual void DrawText (Graphics g)
		{
			NComboBox cmb = ((NComboBoxList)m_Parent).m_Parent;
			Rectangle r = cmb.GetItemRect();
			// With nothing selected, the area shows a highlighted box only while the combo
			// contains focus. The height is reduced so the bottom edge stays inside the rectangle.
			if (cmb.m_SelectedItem == null)
			{
				if (!cmb.ContainsFocus)
					return;
				m_Brush.Color = m_Palette.m_ColorTable.SelectedItemBack.Color; 
				m_Pen.Color = m_Palette.m_ColorTable.MenuBorder.Color;
				g.FillRectangle(m_Brush, r);
				r.Height -= 1;
				g.DrawRectangle(m_Pen, r);
				return;
			}
			// Widened by one pixel and clipped so that DrawItem's output cannot spill outside the
			// item area.
			r.Width += 1;
			g.SetClip(r);

			// The selected item's bounds and hot flag are swapped for the combo's rectangle and
			// focus, and restored after DrawItem so the list's own layout and hover state are left
			// as they were.
			Rectangle rTmp = cmb.m_SelectedItem.m_Bounds;
			bool bHover = cmb.m_SelectedItem.m_bHot;
			cmb.m_SelectedItem.m_bHot = cmb.Focused;
			cmb.m_SelectedItem.m_Bounds = r;
			DrawItem (g, cmb.m_SelectedItem);
			cmb.m_SelectedItem.m_bHot = bHover;
			cmb.m_SelectedItem.m_Bounds = rTmp;
		}

		protected internal virtual void DrawComboBorder(Graphics g)
		{
			NComboBox cmb = ((NComboBoxList)m_Parent).m_Parent; 
			Rectangle r = cmb.ClientRectangle;
			// The pen colour is set before branching because the XP-themed path in
			// DrawComboBorderWinDef draws with m_Pen.
			m_Pen.Color = GetComboBorderColor();

			if (m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				DrawComboBorderWinDef(g);
				return ;
			}

			r.Width -= 1; r.Height -= 1;
			NUIRenderer.DrawBorder3D(g, r, Nevron.UI.BorderStyle3D.Etched, m_Palette.m_ColorTable.m_Control.Color, m_Pen.Color);
		}

		/// <summary>
		/// Frame for the WindowsDefault scheme. A disabled classic combo gets a plain sunken edge,
		/// an XP-themed combo gets a flat rectangle in the border colour, and otherwise the style
		/// comes from the interaction state.
		/// </summary>
		protected internal virtual void DrawComboBorderWinDef(Graphics g)
		{
			NComboBox cmb = ((NComboBoxList)m_Parent).m_Parent; 
			Rectangle r = cmb.ClientRectangle;
			if (!cmb.Enabled && !m_Palette.IsXPThemeEnabled)
			{
				ControlPaint.DrawBorder3D(g, r, Border3DStyle.Sunken);
				return; 
			}

			if (m_Palette.IsXPThemeEnabled)
			{
				r.Width -= 1; r.Height -= 1;
				g.DrawRectangle(m_Pen, r); 
				return;
			}

			Border3DStyle style;
			switch (cmb.m_State)
			{
				case InteractiveState.Default :
					// At rest, a combo with m_bDrawButton set gets only the thinner SunkenOuter
					// edge. Every other case gets the full Sunken edge.
					style = cmb.m_bDrawButton ? Border3DStyle.SunkenOuter : Border3DStyle.Sunken;
					break;
				default :
					style = Border3DStyle.Sunken;
					break;
			}
			ControlPaint.DrawBorder3D(g, r, style); 
		}

		/// <summary>
		/// Palette-scheme button. The fill follows the state, and the left separator line is drawn
		/// only when the state is not Default or m_bDrawButton is false.
		/// </summary>
		protected internal virtual void DrawButton(Graphics g, Rectangle r)
		{
			NComboBox cmb = ((NComboBoxList)m_Parent).m_Parent; 
			if (m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				DrawButtonWinDef (g, r);
				return ;
			}

			Color col = m_Palette.m_ColorTable.m_Control.Color;
			bool bDrawBorder = true; 
			// A disabled button is filled 30 steps darker than the control colour and always gets
			// the separator line.
			if (!cmb.Enabled)
			{
				m_Brush.Color = NColorHelper.IncreaseBrightness(col, -30); 
				g.FillRectangle(m_Brush, r);
				m_Pen.Color = m_Palette.m_ColorTable.BtnCoolShadow.Color; 
				g.DrawLine(m_Pen, r.Left, r.Top, r.Left, r.Bottom);
				DrawButtonArrow(g, r);
				return ;
			}
			
			float fAngle = 90; 
			switch (cmb.m_State)
			{
				// The Default state clears bDrawBorder, so at rest only a combo without
				// m_bDrawButton shows the separator.
				case InteractiveState.Default :
					FillDefault(g, r, fAngle);
					m_Brush.Color = m_Palette.m_ColorTable.m_MenuText.Color;
					bDrawBorder = false;
					break;
				case InteractiveState.Hovered :
					m_Brush.Color = m_Palette.m_ColorTable.ButtonHoverForeText.Color;
					FillHover(g, r, fAngle);
					break;
				case InteractiveState.Pressed :
					FillPush(g, r, fAngle);
					m_Brush.Color = m_Palette.m_ColorTable.ButtonHoverForeText.Color;
					break;
			}

			DrawButtonArrow(g, r);

			// ----- Check for border drawing
			m_Pen.Color = GetComboBorderColor();
			if (!cmb.m_bDrawButton)
				bDrawBorder = true;
			if (!bDrawBorder)
				return ;
			g.DrawLine(m_Pen, r.Left, r.Top, r.Left, r.Bottom);
		}

		/// <summary>
		/// Classic drawing uses a raised edge for Default and Hovered and a flat edge for Pressed.
		/// The themed path passes part 1 with a state number: 1 at rest, 2 hovered, 3 pressed.
		/// </summary>
		protected internal virtual void DrawButtonWinDef(Graphics g, Rectangle r)
		{
			NComboBox cmb = ((NComboBoxList)m_Parent).m_Parent; 
			if (!m_Palette.IsXPThemeEnabled)
			{
				// ----- Draw legacy
				m_Brush.Color = m_Palette.m_ColorTable.m_Control.Color;
				g.FillRectangle(m_Brush, r);
				switch (cmb.m_State)
				{
					case InteractiveState.Default :
					case InteractiveState.Hovered :
						ControlPaint.DrawBorder3D(g, r, Border3DStyle.Raised); 
						break;
					case InteractiveState.Pressed :
						ControlPaint.DrawBorder3D(g, r, Border3DStyle.Flat); 
						break;
				}
				DrawButtonArrow(g, r);
				return ;
			}

			// ----- Draw themed
			int iPartID = 1; 
			int iState = 1;
			switch (cmb.m_State)
			{
				case InteractiveState.Hovered :
					iState = 2;
					break;
				case InteractiveState.Pressed :
					iState = 3;
					break;
			}
			// Disabled overrides whatever state was chosen above.
			if (!cmb.Enabled)
				iState = 4;
			NUxTheme.DrawThemeBackground(WindowClass.Combobox, g, iPartID, iState, r); 
		}

		/// <summary>
		/// Fits a downward arrow into the button, six pixels in from each side, with its width kept
		/// even and its height half the width.
		/// </summary>
		protected internal virtual void DrawButtonArrow(Graphics g, Rectangle r)
		{
			NComboBox cmb = ((NComboBoxList)m_Parent).m_Parent; 
			// ----- Deflate 
			r.Inflate(-6, -6);
			Rectangle rArrow = Rectangle.Empty ;
			int cx = r.Width; 
			// Example: a 17x21 button deflates to 5x9. The odd width becomes 4, so the arrow is
			// 4x2. The remaining height is 9-2=7, rounded up to 8, which gives Y = top+4.
			if (cx % 2 != 0)
				cx -= 1; 
			rArrow.Width = cx;
			rArrow.Height = cx / 2;
			rArrow.X = r.X;
			int cy = r.Height - rArrow.Height;
			if (cy % 2 != 0)
				cy += 1; 
			rArrow.Y = r.Top + cy / 2;
			bool bWinVisual = m_Palette.IsWindowsClassicThemeEnabled; 
			Color col = m_Palette.m_ColorTable.DropDownCaption.Color; 
			switch (cmb.m_State)
			{
				case InteractiveState.Default :
					m_Brush.Color = cmb.Enabled ? col : NColorHelper.IncreaseBrightness(col, -100);
					break;
				case InteractiveState.Hovered :
				case InteractiveState.Pressed :
					m_Brush.Color = bWinVisual ? m_Palette.m_ColorTable.DropDownCaption.Color : m_Palette.m_ColorTable.ButtonHoverForeText.Color; 
					// In the classic theme a pressed arrow shifts one pixel right and down to look
					// pushed in.
					if (bWinVisual && cmb.m_State == InteractiveState.Pressed)
						rArrow.Offset(1, 1);
					break;
			}
			NUIRenderer.DrawArrow(g, rArrow, Direction.Bottom, m_Brush.Color, true);
		}

		/// <summary>
		/// Returns Color.Empty without a combo. A disabled combo gets BtnCoolShadow.
		/// </summary>
		protected internal virtual Color GetComboBorderColor()
		{
			NComboBox cmb = ((NComboBoxList)m_Parent).m_Parent;
			if (cmb == null)
				return Color.Empty;
			if (!cmb.Enabled)
				return m_Palette.m_ColorTable.BtnCoolShadow.Color; 
			switch (cmb.m_State)
			{
				case InteractiveState.Hovered :
				case InteractiveState.Pressed :
					// While hovered or pressed, a combo hosted in a menu window uses the menu
					// border colour.
					if (cmb.Parent is NMenuWindow)
						return m_Palette.m_ColorTable.MenuBorder.Color; 
					return m_Palette.m_ColorTable.BtnCoolShadow.Color; 
				default :
					// At rest, a combo with m_bDrawButton set uses its own background, so the
					// border blends in. Otherwise it uses BtnCoolShadow.
					return cmb.m_bDrawButton ? cmb.BackColor : m_Palette.m_ColorTable.BtnCoolShadow.Color;
			}
		}

		// The drop-down arrow glyph of a disabled combo: "6" in the Marlett font, centred.
		internal Font m_ArrowFont = new Font("Marlett", 8f);
		internal StringFormat m_ArrowFormat = CreateArrowFormat();

		/// <summary>
		/// Static because a field initializer cannot call an instance method. The format centres
		/// text both horizontally and vertically.
		/// </summary>
		static StringFormat CreateArrowFormat()
		{
			StringFormat format = new StringFormat();
			format.Alignment = StringAlignment.Center;
			format.LineAlignment = StringAlignment.Center;
			return format;
		}
	}
}
