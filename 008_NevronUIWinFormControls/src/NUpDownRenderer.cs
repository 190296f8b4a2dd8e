/*
 * Paints an up-down control's background and spin buttons with the inherited palette, pen and
 * brush. DrawButton picks a path by colour scheme: the Windows default scheme goes to
 * DrawButtonWindowsDefault, which uses ControlPaint borders or themed spin drawing, while other
 * schemes fill, outline and draw an arrow in palette colours.
 */
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Renders up-down controls and their spin buttons.
	/// </summary>
	public class NUpDownRenderer : NControlRenderer
	{
		public NUpDownRenderer(UpDownBase parent) : base(parent)
		{
		}
		protected internal override void DrawParentBackground(System.Drawing.Graphics g)
		{
			g.Clear(this.m_Palette.m_ColorTable.m_Control.Color);
		}

		protected internal virtual void DrawButton(Graphics g, NSpinButton button)
		{
			if (this.m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				DrawButtonWindowsDefault(g, button);
				return;
			}
			else
			{
				Rectangle r = button.rect_Button;
				Nevron.UI.BorderStyle3D borderStyle = Nevron.UI.BorderStyle3D.Flat; 

				Rectangle arrowRect = button.rect_Arrow;

				// The state picks the fill and the outline pen; a disabled parent then overrides
				// the fill with the control colour grayed by -30, whatever the state.
				switch (button.m_State)
				{
					case InteractiveState.Default:
						this.m_Brush.Color = this.m_Palette.m_ColorTable.m_Control.Color;
						this.m_Pen.Color = this.m_Palette.m_ColorTable.m_ControlDark.Color;
						borderStyle = Nevron.UI.BorderStyle3D.Raised;
						break;
					case InteractiveState.Hovered:
						this.m_Brush.Color = this.m_Palette.m_ColorTable.ControlMedium.Color;
						this.m_Pen.Color = this.m_Palette.m_ColorTable.m_Border.Color;
						borderStyle = Nevron.UI.BorderStyle3D.Raised;
						break;
					case InteractiveState.Pressed:
						this.m_Brush.Color = this.m_Palette.m_ColorTable.ControlPressed.Color;
						this.m_Pen.Color = this.m_Palette.m_ColorTable.m_Border.Color;
						borderStyle = Nevron.UI.BorderStyle3D.Sunken;
						break;
				}

				if (!this.m_Parent.Enabled)
				{
					this.m_Brush.Color = this.m_Palette.m_ColorTable.m_Control.GetGrayed(-30);
				}

				g.FillRectangle(this.m_Brush, r);

				// The shared brush is reused for the arrow, switched to the text colour or its
				// grayed form before DrawArrow is called.
				this.m_Brush.Color = this.m_Palette.m_ColorTable.m_ControlText.Color;

				if (!this.m_Parent.Enabled)
				{
					this.m_Brush.Color = this.m_Palette.m_ColorTable.m_ControlText.GetGrayed(-100);
				}

				this.DrawArrow(g, arrowRect, button.m_Direction);

				// borderStyle is reset to Flat here, so every state gets a flat border and only
				// the pen colour chosen above differs; r is shrunk by one so the border stays
				// inside the button.
				borderStyle = Nevron.UI.BorderStyle3D.Flat;
				
				r.Width--;
				r.Height--;

				NUIRenderer.DrawBorder3D(g, r, borderStyle, this.m_Palette.m_ColorTable.m_Control.Color, this.m_Pen.Color);
			}
		}
		
		protected internal virtual void DrawButtonWindowsDefault(Graphics g, NSpinButton button)
		{
			Rectangle r = button.rect_Button;

			// Without themes, Default and Hovered share a raised border, Pressed gets a sunken
			// one, and the arrow is drawn on top in the text colour.
			if (!this.m_Palette.IsXPThemeEnabled)
			{
				switch (button.m_State)
				{
					case InteractiveState.Default:
					case InteractiveState.Hovered:
						ControlPaint.DrawBorder3D(g, r, Border3DStyle.RaisedInner);
						break;
					case InteractiveState.Pressed:
						ControlPaint.DrawBorder3D(g, r, Border3DStyle.SunkenOuter);
						break;
				}

				this.m_Brush.Color = this.m_Palette.m_ColorTable.m_ControlText.Color;

				Rectangle arrowRect = button.rect_Arrow;

				this.DrawArrow(g, arrowRect, button.m_Direction);
			}
			else
			{
				// The themed path covers the whole button rectangle: the third argument is 1 for
				// the up button and 2 otherwise, and the fourth is 1, 2 or 3 for default, hovered
				// or pressed, replaced by 4 when the parent is disabled.
				int state = button.m_Direction == Direction.Top ? 1 : 2;
				int glyph = 1;

				switch (button.m_State)
				{
					case InteractiveState.Hovered:
						glyph = 2;
						break;
					case InteractiveState.Pressed:
						glyph = 3;
						break;
				}

				Rectangle arrowRect = button.rect_Button;

				if (!this.m_Parent.Enabled)
				{
					glyph = 4;
				}

				NUxTheme.DrawThemeBackground(Nevron.Utility.WindowClass.Spin, g, state, glyph, arrowRect);
			}
		}
	}
}
