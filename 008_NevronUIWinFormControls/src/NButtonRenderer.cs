using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Summary description for ButtonRenderer.
	/// </summary>
	public class NButtonRenderer : NControlRenderer
	{
		#region Constructor
		/// <summary>
		/// Trimming is off and NoWrap is cleared so a caption wraps across lines instead of being
		/// cut with an ellipsis; DrawText and DrawButtonDisabled later toggle NoWrap per draw, so
		/// this is only the starting state. A mnemonic '&' is drawn as an underline under the next
		/// letter, as Measure leaves it out of the text size.
		/// </summary>
		internal NButtonRenderer(ButtonBase button) : base(button)
		{
			m_Format.Trimming = StringTrimming.None;
			m_Format.FormatFlags |= StringFormatFlags.FitBlackBox;
			m_Format.FormatFlags &= (~StringFormatFlags.NoWrap);
			m_Format.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;
		}
		#endregion

		#region DrawParentBorder
		/// <summary>
		/// Paints the border of the owning control, not the button face; does nothing without a
		/// parent that implements INControlBorderProvider or when its border thickness is 0.
		/// </summary>
		protected internal override void DrawParentBorder(Graphics g)
		{
			if (m_Parent == null)
			{
				return;
			}

			// provides information for a border location
			INControlBorderProvider borderProvider = m_Parent as INControlBorderProvider;

			if (borderProvider == null || borderProvider.Border.BorderWidth == 0)
			{
				return;
			}

			// get the border reference
			NControlBorder border = borderProvider.Border;

			// get the paint rect
			Rectangle rect = new Rectangle(0,0,m_Parent.Width-1, m_Parent.Height-1);

			// draw the base border first
			int borderIndent = border.BorderWidth-1;
			// For thickness 1 the indent is 0 and this step is skipped; for thickness 3 the rect
			// shrinks by 2 on each side, a back-colour ring is drawn there, and the rect is
			// restored before the outer border is drawn.
			if (borderIndent > 0)
			{
				rect.Inflate(-borderIndent, -borderIndent);
				m_Pen.Color = m_Parent.BackColor;
				g.DrawRectangle(m_Pen, rect); 
				rect.Inflate(borderIndent, borderIndent);
			}
			  
			// determine the border style
			BorderStyle3D borderStyle = border.Style;
			// Default defers to the provider's own style, so the 3D helpers never receive Default.
			if (borderStyle == BorderStyle3D.Default)
			{
				borderStyle = borderProvider.DefaultBorderStyle;
			}
			  
			// color to pass to the draw border functions just in case
			Color baseColor = border.BaseColor;

			// determine the border color
			m_Pen.Color = (border.BaseColorValue == Color.Empty) ? m_Palette.m_ColorTable.m_Border.Color: border.BaseColorValue;
			  
			// draw the border
			if (border.InteractiveBorder)
			{
				// The hot variant receives the provider's IsBorderHot flag; without
				// HighlightWhenHot the border stays static whatever the hover state.
				NUIRenderer.DrawInteractiveBorder(g, borderStyle, rect, m_Parent.BackColor, baseColor, m_Pen.Color, borderProvider.IsBorderHot);
			}
			else
			{
 				NUIRenderer.DrawBorder3D(g, rect, borderStyle, border.BaseColor, m_Pen.Color);
			}
		}
		#endregion

		#region DrawImage
		/// <summary>
		/// Images are not drawn when GetImage returns null; a disabled parent draws the image
		/// greyed.
		/// </summary>
		public virtual void DrawImage(Graphics g, NButtonBaseInfo info)
		{
			Image btnImage = info.GetImage();
 
			if (btnImage == null)
			{
				return; 
			}

			Rectangle imageRect = info.GetImageRect();
	  
			// move the image if needed
			bool shift = false;	
			// The one-pixel offset gives the sunken push look and is applied only for the Windows
			// default scheme in the pressed state.
			if (info.m_State == InteractiveState.Pressed && m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				shift = true;
			}
	  
			// combine with mouse check
			shift = shift && info.m_TextOffset;
 
			if(shift)
			{
				imageRect.Offset(1, 1);
			}
   
			// disable the image if needed
			NUIRenderer.DrawImage(g, btnImage, imageRect, !m_Parent.Enabled, false); 
		}
		#endregion

		#region DrawText
		/// <summary>
		/// A button with empty text draws nothing here, so the colour and format changes below only
		/// happen when there is text to show.
		/// </summary>
		public virtual void DrawText(Graphics g, NButtonBaseInfo info)
		{
			if (info.m_Parent.Text.Length == 0)
			{
				// don't bother if the text is empty
				return;
			}

			// set the mnemonic flag
			if (info.m_WrapText)
			{
				// Note that the flag is set per call and stays on the shared m_Format, so the next
				// draw of any kind inherits it until it is set again.
				m_Format.FormatFlags &= (~StringFormatFlags.NoWrap);
			}
			else
			{
				m_Format.FormatFlags |= StringFormatFlags.NoWrap;
			}
	  
			// set the color depending on the state
			m_Brush.Color = m_Palette.m_ColorTable.m_ControlText.Color;
			bool winDef = m_Palette.Scheme == ColorScheme.WindowsDefault;

			// Disabled falls through with the plain control-text colour; the Enabled check further
			// down overrides whatever this switch chose.
			switch (info.m_State)
			{
				case InteractiveState.Default:
					break;
				case InteractiveState.Hovered:
				case InteractiveState.Pressed:
					if (info.HighlightText)
					{
						// Under the Windows default scheme the highlight colour is never used, so
						// hovered and pressed text keeps the control-text colour there.
						m_Brush.Color = winDef ? m_Palette.m_ColorTable.m_ControlText.Color: m_Palette.m_ColorTable.m_HighlightText.Color;
					}
					else
					{
						m_Brush.Color = m_Palette.m_ColorTable.m_ControlText.Color;
					}
					break;
			}

			bool shift = false;	
			if (info.m_State == InteractiveState.Pressed && m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				shift = true;
			}
	  
			// get the rect and translate by one if needed (for the push effect in win def)
			Rectangle textRect = info.GetTextRect();
	  
			// combine with mouse check
			shift = shift && info.m_TextOffset;
 
			if (shift)
			{
				textRect.Offset(1, 1);
			}
   
			// disabled render in default
			if (!m_Parent.Enabled)
			{
				// Checked after the state colours so a disabled parent always wins: control text
				// at half grey.
				m_Brush.Color = NColorHelper.ToGrayScale(m_Palette.m_ColorTable.m_ControlText.Color, 0.5f);
			}

			// draw the text
			g.DrawString(info.m_Parent.Text, info.m_Parent.Font, m_Brush, textRect, m_Format);
		}
		#endregion

		#region DrawFocusRect
		/// <summary>
		/// With textOnly the rectangle hugs the measured text height rather than the whole text
		/// area; otherwise it surrounds the paint rect, shrunk by one on the right and bottom so
		/// DrawRectangle stays inside the area.
		/// </summary>
		public virtual void DrawFocusRect(Graphics g, NButtonBaseInfo info, bool textOnly)
		{
			// if only text don't get the entire paint rect
			Rectangle rect;

			if (textOnly)
			{
				rect = info.GetTextRect();
				rect.Height = System.Math.Min(rect.Height, info.m_TextSize.Height);
			}
			else
			{
				rect = info.GetPaintRect();
			}
	  
			// inflate the rect
			rect.Inflate(1, 1);
			if (!textOnly)
			{
				rect.Width -= 1;
				rect.Height -= 1;
			}

			// use the regular pen
			Pen focusPen = m_Pen;
			// The shared pen is borrowed and switched to dots; it is set back to Solid at the end
			// so other draws using m_Pen are not left dotted.
			focusPen.DashStyle = DashStyle.Dot;
	  
			// reset the clip in case i draw a string and the focusRect goes outside its bounds
			g.ResetClip();
	  
			// determine the focus rect color
			Color backcolor = m_Palette.m_ColorTable.m_ControlText.Color;

			// set the color of the pen
			focusPen.Color = backcolor;

			// draw
			g.DrawRectangle(focusPen, rect);
			focusPen.DashStyle = DashStyle.Solid;
		}
		#endregion

		#region DrawBackground
		/// <summary>
		/// The Windows default scheme has its own path; for palette schemes a disabled state draws
		/// no fill at all, leaving the disabled drawing to DrawButtonDisabled.
		/// </summary>
		public virtual void DrawBackground(Graphics g, NButtonBaseInfo info)
		{
			if (m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				DrawWindowsDefaultBackground(g, info);
				return;
			}
			
			// the button rect
			Rectangle rect = m_Parent.ClientRectangle;
			// Angle handed to the Fill helpers; 90 degrees is used for every gradient fill in this
			// renderer.
			float fDeltaAngle = 90.0f;

			// the push state
			switch (info.m_State)
			{
				case InteractiveState.Disabled:
					return;
				case InteractiveState.Default:
					FillDefault(g, rect, fDeltaAngle);
					break;
				case InteractiveState.Hovered:
					FillHover(g, rect, fDeltaAngle);
					break;
				case InteractiveState.Pressed:
					FillPush(g, rect, fDeltaAngle);
					break;
			}
		}

		/// <summary>
		/// An unchecked toggle button looks like an ordinary button, so the plain background and
		/// border are reused.
		/// </summary>
		protected internal virtual void DrawCheckBackground(Graphics g, NButtonBaseInfo info, CheckState state)
		{
			if (state == CheckState.Unchecked)
			{
				DrawBackground(g, info);
				DrawBorder(g, info);
				return;
			}

			// get the rectangle
			Rectangle rect = m_Parent.ClientRectangle;

			// if winDef color scheme
			if (m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				DrawCheckBackgroundWinDef(g, info, state);
				return;
			}
	  
			// custom colors
			float fDeltaAngle = 90.0f;

			switch (state)
			{
				// A checked button swaps its look on hover (push fill) and keeps the check fill
				// when idle or pressed.
				case CheckState.Checked:
				{
					switch (info.m_State)
					{
						case InteractiveState.Default:
							FillCheck(g, rect, fDeltaAngle);
							break;
						case InteractiveState.Hovered:
							FillPush(g, rect, fDeltaAngle);
							break;
						case InteractiveState.Pressed:
							FillCheck(g, rect, fDeltaAngle);
							break;
					}

					break;
				}
				case CheckState.Indeterminate:
				{
					switch (info.m_State)
					{
						case InteractiveState.Default:
							// Clear fills the whole clip region, not only rect.
							g.Clear(m_Palette.m_ColorTable.m_Highlight.LightLight);
							break;
						case InteractiveState.Hovered:
							FillHover(g, rect, fDeltaAngle);
							break;
						case InteractiveState.Pressed:
							FillPush(g, rect, fDeltaAngle);
							break;
					}

					break;
				}
			}

			// render the final border
			rect.Width -= 1;
			rect.Height -= 1;
			NUIRenderer.DrawBorder3D(g, rect, BorderStyle3D.SunkenContour, m_Palette.m_ColorTable.m_Control.Color, m_Palette.m_ColorTable.m_Border.Color);
		}
		/// <summary>
		/// Classic (non-themed) drawing picks a Border3DStyle; themed drawing maps the check and
		/// interaction state to a part and state id for the Button theme class.
		/// </summary>
		protected internal virtual void DrawCheckBackgroundWinDef(Graphics g, NButtonBaseInfo info, CheckState state)
		{
			if (!m_Palette.IsXPThemeEnabled)
			{
				// Adjust is only a placeholder; each CheckState case replaces it.
				Border3DStyle winDefCheckBoxStyle = Border3DStyle.Adjust;
				switch (state)
				{
					case CheckState.Indeterminate:
					{
						// we have a special case here
						winDefCheckBoxStyle = Border3DStyle.Flat;

						// fill with the winDef color
						g.Clear(m_Palette.m_ColorTable.m_Control.Light);
						break;
					}
					case CheckState.Checked:
					{
						// set the style
						winDefCheckBoxStyle = Border3DStyle.Flat;
						break;
					}
					case CheckState.Unchecked:
					{
						// An unchecked button looks flat only while pressed and raised otherwise.
						winDefCheckBoxStyle = (info.m_State == InteractiveState.Pressed) ? Border3DStyle.Flat: Border3DStyle.RaisedInner;
						break;
					}
				}

				// draw the border
				ControlPaint.DrawBorder3D(g, m_Parent.ClientRectangle, winDefCheckBoxStyle);
			}
			else
			{
				// Part 1 and these state ids are the values the themed Button calls here use; an
				// Unchecked state keeps 0 since no case assigns it.
				int partId = 1;
				int stateId = 0;
	  
				// disabled flag
				if (!m_Parent.Enabled)
				{
					// Disabled overrides every check and interaction state.
					stateId = 4;
				}
				else
				{
					// determine color mapping
					switch (state)
					{
						case CheckState.Checked:
						{
							switch(info.m_State)
							{
								case InteractiveState.Default:
								case InteractiveState.Pressed:
									stateId = 3;
									break;
								case InteractiveState.Hovered:
									stateId = 2;
									break;
							}
							break;
						}
						case CheckState.Indeterminate:
						{
							switch(info.m_State)
							{
								case InteractiveState.Default:
									stateId = 5;
									break;
								case InteractiveState.Pressed:
									stateId = 3;
									break;
								case InteractiveState.Hovered:
									stateId = 2;
									break;
							}
							break;
						}
					}
				}
	 
				// get the rect 
				Rectangle rect = m_Parent.ClientRectangle;
      
				// draw the bitmap
				NUxTheme.DrawThemeBackground(WindowClass.Button, g, partId, stateId, rect);
			}
		}
		/// <summary>
		/// Classic mode draws 3D borders only and relies on the existing background; themed mode
		/// paints the full themed bitmap.
		/// </summary>
		protected internal virtual void DrawWindowsDefaultBackground(Graphics g, NButtonBaseInfo info)
		{
			Rectangle rect = m_Parent.ClientRectangle;

			// without xp themes
			if (!m_Palette.IsXPThemeEnabled)
			{
				rect.Width -= 1;
				rect.Height -= 1;
		 
				BorderStyle3D borderStyle = (info.m_State == InteractiveState.Hovered) ? BorderStyle3D.RaisedContour: BorderStyle3D.Raised;
				switch (info.m_State)
				{
					case InteractiveState.Default:
						break;
					case InteractiveState.Hovered:
						borderStyle = BorderStyle3D.RaisedContour;
						break;
					case InteractiveState.Pressed:
						// Pressed draws a dark frame and an inner one only when focused, returning
						// before the raised border so it never overdraws them.
						g.DrawRectangle(SystemPens.ControlText, rect);            
						if (!m_Parent.Focused)
						{
							return;
						}

						rect.Inflate(-1, -1);
						g.DrawRectangle(SystemPens.ControlDarkDark, rect);
						return;
				}

				NUIRenderer.DrawBorder3D(g, rect, borderStyle, SystemColors.Control, SystemColors.ControlDark);
				return;
			}
			
			// draw using xp bitmaps
			int partId = 1;
			int stateId = 0;
			switch (info.m_State)
			{
				case InteractiveState.Default:
					// Id 5 is chosen for a hot button at rest and 1 otherwise.
					stateId = info.m_State == InteractiveState.Hovered ? 5: 1;
					break;
				case InteractiveState.Pressed:
					stateId = 3;
					break;
				case InteractiveState.Hovered:
					stateId = 2;
					break;
			}

			// check if disabled
			if(!m_Parent.Enabled)
			{
				stateId = 4;
			}

			// paint the action button bitmap
			NUxTheme.DrawThemeBackground(WindowClass.Button, g, partId, stateId, rect);
		}

		/// <summary>
		/// Under the Windows default scheme the background drawing already includes the frame, so
		/// nothing is drawn here.
		/// </summary>
		public virtual void DrawBorder(Graphics g, NButtonBaseInfo info)
		{
			Rectangle rect = m_Parent.ClientRectangle;
	  
			if (m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				return;
			}
			else
			{
				rect.Width -= 1;
				rect.Height -= 1;
			}
	  
			// draw the border
			m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
			// Non-Office2003 blends get a border colour frame with a white inner line; Office2003
			// uses a sunken contour plus an extra inner frame only while hot.
			if (m_Palette.BlendStyle != BlendStyle.Office2003)
			{
				g.DrawRectangle(m_Pen, rect);

				// inflate yor rect
				rect.Inflate(-1, -1);

				// paint the white part
				m_Pen.Color = Color.White;
				g.DrawRectangle(m_Pen, rect);
			}
			else
			{
				BorderStyle3D style = BorderStyle3D.SunkenContour;

				NUIRenderer.DrawBorder3D(g, rect, style, m_Palette.m_ColorTable.m_Control.Color, m_Pen.Color);

				if (info.m_State != InteractiveState.Hovered)
				{
					return;
				}

				// inflate yor rect
				rect.Inflate(-1, -1);
				g.DrawRectangle(m_Pen, rect);
			}
		}

		/// <summary>
		/// Draws the whole disabled button in one pass: background, greyed image, faded text and,
		/// for palette schemes only, the border.
		/// </summary>
		public virtual void DrawButtonDisabled(Graphics g, NButtonBaseInfo info)
		{
			Color backColor = m_Palette.m_ColorTable.m_Control.GetGrayed(-30);
			Color foreColor = m_Palette.m_ColorTable.m_ControlText.GetGrayed(-100);

			Rectangle rect = m_Parent.ClientRectangle;
			bool drawBorder = true;

			if (m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				if (m_Palette.IsXPThemeEnabled)
				{
					// paint the disabled button bitmap
					NUxTheme.DrawThemeBackground(WindowClass.Button, g, 1, 4, rect);
				}
				else
				{
					g.Clear(backColor);
					ControlPaint.DrawBorder3D(g, rect, Border3DStyle.RaisedInner);
				}

				// Both themed and classic default paths already drew their frame, so DrawBorder is
				// skipped.
				drawBorder = false;
			}
			else
			{
				// fill the button with gray
				g.Clear(backColor);
			}

			// draw the image
			Image btnImage = info.GetImage();
			if (btnImage != null)
			{
				Rectangle imageRect = info.GetImageRect();
				NUIRenderer.DrawImage(g, btnImage, imageRect, true, false);
			}

			// draw the text
			if (m_Parent.Text.Length > 0)
			{
				// Same per-draw NoWrap rule as DrawText; the flag stays on m_Format afterwards.
				if (info.m_WrapText)
				{
					m_Format.FormatFlags &= (~StringFormatFlags.NoWrap);
				}
				else
				{
					m_Format.FormatFlags |= StringFormatFlags.NoWrap;	
				}

				Rectangle textRect = info.GetTextRect();

				m_Brush.Color = foreColor;

				// draw the text
				g.DrawString(m_Parent.Text, m_Parent.Font, m_Brush, textRect, m_Format);
			}

			// draw the border
			if (!drawBorder)
			{
				return;
			}

			DrawBorder(g, info);
		}

		/// <summary>
		/// Palette-scheme check glyph: the Windows default scheme and a disabled parent each use
		/// their own methods.
		/// </summary>
		protected internal virtual void DrawCheckGlyph(Graphics g, NButtonBaseInfo info)
		{
			if (m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				DrawCheckGlyphWinDef(g, info);
				return;
			}

			if (!m_Parent.Enabled)
			{
				DrawCheckGlyphDisabled(g, info);
				return;
			}
	  
			Rectangle checkRect = info.GetCheckRect();

			// shrink the row since the xp drawing helper do that
			Rectangle checkMarkRect = checkRect;
			// Example: a 13x13 check rect becomes X+1, 12x12, then 8x8 after inflating by -2, so
			// the mark sits inside the sunken border.
			checkMarkRect.Width--;
			checkMarkRect.X++;
			checkMarkRect.Height--;
			checkMarkRect.Inflate(-2, -2);

			// set the page colors
			switch (info.m_State)
			{
				case InteractiveState.Default:
					m_Brush.Color = m_Palette.m_ColorTable.m_Window.Color;
					m_Pen.Color = m_Palette.m_ColorTable.m_WindowText.Color;
					if (info.CheckState == CheckState.Indeterminate)
					{
						m_Brush.Color = m_Palette.m_ColorTable.m_Highlight.LightLight;
					}
					break;

				case InteractiveState.Hovered:
					m_Brush.Color = m_Palette.m_ColorTable.m_Highlight.Color;
					m_Pen.Color = m_Palette.m_ColorTable.m_HighlightText.Color;
					break;

				case InteractiveState.Pressed:
					m_Brush.Color = m_Palette.m_ColorTable.m_Pushed.Color;
					m_Pen.Color = m_Palette.m_ColorTable.m_HighlightText.Color;
					break;
			}

			// draw the background
			g.FillRectangle(m_Brush, checkRect);

			// render the mark
			bool drawMark = true;
			switch (info.CheckState)
			{
				case CheckState.Unchecked:
					drawMark = false;
					break;
				case CheckState.Indeterminate:
					// The indeterminate mark is a half-grey version of the state's pen colour,
					// drawn with the same glyph as Checked.
					m_Pen.Color = NColorHelper.ToGrayScale(m_Pen.Color, 0.5f);
					break;
			}

			if (drawMark)
			{
				NUIRenderer.DrawCheckGlyph(g, checkMarkRect, m_Pen.Color);
			}

			// draw the borders
			BorderStyle3D borderStyle = BorderStyle3D.SunkenContour;
			NUIRenderer.DrawBorder3D(g, checkRect, borderStyle, m_Palette.m_ColorTable.m_Control.Color, m_Palette.m_ColorTable.m_Border.Color);
		}
		protected internal virtual void DrawCheckGlyphDisabled(Graphics g, NButtonBaseInfo info)
		{
			Color borderColor = NColorHelper.ToGrayScale(m_Palette.m_ColorTable.m_ControlText.Color, 0.5f);
			Rectangle checkRect = info.GetCheckRect();

			// shrink the row since the xp drawing helper do that
			Rectangle checkMarkRect = checkRect;
			checkMarkRect.Width--;
			checkMarkRect.X++;
			checkMarkRect.Height--;
			checkMarkRect.Inflate(-2, -2);

			// draw the background
			m_Brush.Color = m_Palette.m_ColorTable.m_Control.Color;
			g.FillRectangle(m_Brush, checkRect);

			// draw the mark
			bool drawMark = true;
			switch (info.CheckState)
			{
				case CheckState.Indeterminate:
					break;
				case CheckState.Unchecked:
					drawMark = false;
					break;
			}

			if (drawMark)
			{
				NUIRenderer.DrawCheckGlyph(g, checkMarkRect, borderColor);
			}

			// draw the borders
			m_Pen.Color = borderColor;
			g.DrawRectangle(m_Pen, checkRect);
		}

		protected internal virtual void DrawCheckGlyphWinDef(Graphics g, NButtonBaseInfo info)
		{
			if (m_Palette.IsXPThemeEnabled)
			{
				info.DrawThemeCheckMark(g);
				return; 
			}

			// windef implementation
			CheckState checkState = info.CheckState;
			ButtonState buttonState = ButtonState.Normal;

			Rectangle checkRect = info.GetCheckRect();

			// set the flag
			switch (checkState)
			{
				case CheckState.Checked:
					buttonState |= ButtonState.Checked;
					break;
				case CheckState.Unchecked:
					// Clearing a flag that Normal never set changes nothing; the case only keeps
					// the unchecked path explicit.
					buttonState &= ~ButtonState.Checked;
					break;
				// Indeterminate returns early, so the Pushed flag below never applies to a mixed
				// check box.
				case CheckState.Indeterminate:
					buttonState |= ButtonState.Checked;
					if (!m_Parent.Enabled)
					{
						buttonState |= ButtonState.Inactive;
					}

					// draw the mixed check box
					ControlPaint.DrawMixedCheckBox(g, checkRect, buttonState);
					return;
			}
  
			if (info.m_State == InteractiveState.Pressed)
			{
				buttonState |= ButtonState.Pushed;
			}

			if (!m_Parent.Enabled)
			{
				buttonState |= ButtonState.Inactive;
			}

			ControlPaint.DrawCheckBox(g, checkRect, buttonState);
		}

		protected internal virtual void DrawRadioGlyph(Graphics g, NButtonBaseInfo info)
		{
			if (m_Palette.Scheme == ColorScheme.WindowsDefault)
			{
				DrawRadioGlyphWinDef(g, info);
				return;
			}

			if (!m_Parent.Enabled)
			{
				DrawRadioGlyphDisabled(g, info);
				return;
			}
	  
			// Shrunk by one so the ellipse and its border stay inside the glyph box; the mark is a
			// further 3 pixels in on each side.
			Rectangle radioRect = info.GetCheckRect();
			radioRect.Width--;
			radioRect.Height--;
 
			// shrink the row since the xp drawing helper do that
			Rectangle radioMarkRect = radioRect;
			radioMarkRect.Inflate(-3, -3);

			// save the smoothing mode
			SmoothingMode mode = g.SmoothingMode;
			// Anti-aliasing is needed for smooth circles and is restored at the end so the
			// caller's Graphics keeps its mode.
			g.SmoothingMode = SmoothingMode.AntiAlias;

			// set the page colors
			switch (info.m_State)
			{
				case InteractiveState.Default:
					m_Brush.Color = m_Palette.m_ColorTable.m_Window.Color;
					m_Pen.Color = m_Palette.m_ColorTable.m_WindowText.Color;
					break;
				case InteractiveState.Hovered:
					m_Brush.Color = m_Palette.m_ColorTable.m_Highlight.Color;
					m_Pen.Color = m_Palette.m_ColorTable.m_ControlText.Color;
					break;
				case InteractiveState.Pressed:
					m_Brush.Color = m_Palette.m_ColorTable.m_Pushed.Color;
					m_Pen.Color = m_Palette.m_ColorTable.m_ControlText.Color;
					break;
			}

			// draw the background
			g.FillEllipse(m_Brush, radioRect);

			//  draw the mark if checked
			bool drawMark = info.CheckState == CheckState.Checked;

			if (drawMark)
			{
				m_Brush.Color = m_Palette.m_ColorTable.m_ControlText.Color;
				g.FillEllipse(m_Brush, radioMarkRect);
			}

			// draw the borders
			BorderStyle3D borderStyle = BorderStyle3D.SunkenContour;
			NUIRenderer.DrawEllipseBorder3D(g, radioRect, borderStyle, m_Palette.m_ColorTable.m_Control.Color, m_Palette.m_ColorTable.m_Border.Color);

			// restore the smoothing mode
			g.SmoothingMode = mode;
		}
		protected internal virtual void DrawRadioGlyphWinDef(Graphics g, NButtonBaseInfo info)
		{
			if (m_Palette.IsXPThemeEnabled)
			{
				info.DrawThemeRadioMark(g);
				return; 
			}

			// draw using the windef frame control
			CheckState checkState = info.CheckState;
			ButtonState buttonState = ButtonState.Normal;

			Rectangle checkRect = info.GetCheckRect();

			// set the flag
			switch (checkState)
			{
				case CheckState.Checked:
					buttonState |= ButtonState.Checked;
					break;
				case CheckState.Unchecked:
					buttonState &= ~ButtonState.Checked;
					break;
			}
  
			if (info.m_State == InteractiveState.Pressed)
			{
				buttonState |= ButtonState.Pushed;
			}

			if (!m_Parent.Enabled)
			{
				buttonState |= ButtonState.Inactive;
			}

			// draw the radio glyph
			ControlPaint.DrawRadioButton(g, checkRect, buttonState);
		}
		/// <summary>
		/// The fill uses a lightened, very light dark-control colour and a plain light dark-control
		/// colour for the dot and border, regardless of interaction state.
		/// </summary>
		protected internal virtual void DrawRadioGlyphDisabled(Graphics g, NButtonBaseInfo info)
		{
			Color backColor = ControlPaint.Light(m_Palette.m_ColorTable.m_ControlDark.LightLight);
			Color foreColor = m_Palette.m_ColorTable.m_ControlDark.Light;

			m_Brush.Color = backColor;

			Rectangle radioRect = info.GetCheckRect();
			radioRect.Width--;
			radioRect.Height--;
 
			// shrink the row since the xp drawing helper do that
			Rectangle radioMarkRect = radioRect;
			radioMarkRect.Inflate(-3, -3);

			// save the smoothing mode
			SmoothingMode mode = g.SmoothingMode;
			g.SmoothingMode = SmoothingMode.AntiAlias;

			// draw the background
			g.FillEllipse(m_Brush, radioRect);

			//  draw the mark if checked
			bool drawMark = info.CheckState == CheckState.Checked;
			if (drawMark)
			{
				m_Brush.Color = foreColor;
				g.FillEllipse(m_Brush, radioMarkRect);
			}

			// draw the borders
			BorderStyle3D borderStyle = BorderStyle3D.SunkenContour;
			NUIRenderer.DrawEllipseBorder3D(g, radioRect, borderStyle, m_Palette.m_ColorTable.m_Control.Color, foreColor);

			// restore the smoothing mode
			g.SmoothingMode = mode;
		}
		#endregion

		#region Fields
		// The format of the buttons' text.
		internal StringFormat m_Format = new StringFormat();
		#endregion
	}
}
