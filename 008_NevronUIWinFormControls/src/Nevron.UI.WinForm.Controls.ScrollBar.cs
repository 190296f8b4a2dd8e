/*
 * Paints an NScrollBar: its track background and each NScrollBarButton, both the arrow buttons and
 * the thumb. The palette picks one of three paths for the buttons. With the Windows classic theme
 * enabled, they go through DrawButtonWindowsDefault, which uses uxtheme parts when XP theming is
 * on and ControlPaint borders otherwise. Otherwise a non-Flat blend style selects the glass
 * methods, and Flat draws colored fills, 3D borders and a grip. Colors come from the palette's
 * color table, and the shared m_Brush and m_Pen are recolored before each fill, border and arrow.
 * Pressed track areas depend on the bar's m_State, and on the flat path also on the current mouse
 * position.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Controls
{
	#region NScrollBarRenderer
	/// <summary>
	/// Renderer tied to one NScrollBar; each method that needs bar state casts m_Parent back to
	/// NScrollBar.
	/// </summary>
	public class NScrollBarRenderer : NControlRenderer
	{
		#region Constructors
		public NScrollBarRenderer(NScrollBar bar)
			:base(bar)
		{}
		#endregion 

		#region Constants
		/// <summary>
		/// Part identifiers for the ScrollBar theme class, passed as the part argument of
		/// NUxTheme.DrawThemeBackground.
		/// </summary>
		private const int SBP_ARROWBTN = 1;
		private const int SBP_THUMBBTNHORZ = 2;
		private const int SBP_THUMBBTNVERT = 3;
		private const int SBP_UPPERTRACKHORZ = 5;
		private const int SBP_UPPERTRACKVERT = 7;
		private const int SBP_GRIPPERHORZ = 8;
		private const int SBP_GRIPPERVERT = 9;

		/// <summary>
		/// Thumb and track states for the theme calls; in DrawThemeThumb each thumb state is reused
		/// for its gripper.
		/// </summary>
		private const int SCRBS_NORMAL = 1;
		private const int SCRBS_HOT = 2;
		private const int SCRBS_PRESSED = 3;
		private const int SCRBS_DISABLED = 4;

		/// <summary>
		/// Arrow-button states, four per direction, chosen in DrawThemeButton from the button's
		/// direction and interactive state.
		/// </summary>
		private const int ABS_UPNORMAL = 1;
		private const int ABS_UPHOT = 2;
		private const int ABS_UPPRESSED = 3;
		private const int ABS_UPDISABLED = 4;
		private const int ABS_DOWNNORMAL = 5;
		private const int ABS_DOWNHOT = 6;
		private const int ABS_DOWNPRESSED = 7;
		private const int ABS_DOWNDISABLED = 8;
		private const int ABS_LEFTNORMAL = 9;
		private const int ABS_LEFTHOT = 10;
		private const int ABS_LEFTPRESSED = 11;
		private const int ABS_LEFTDISABLED = 12;
		private const int ABS_RIGHTNORMAL = 13;
		private const int ABS_RIGHTHOT = 14;
		private const int ABS_RIGHTPRESSED = 15;
		private const int ABS_RIGHTDISABLED = 16;

		/// <summary>
		/// Side in pixels of the square area, centered on the thumb, in which DrawThumbGripper
		/// draws its grip lines.
		/// </summary>
		private const int GRIPPER_SIZE = 8;
		#endregion

		#region ParentBackground
		/// <summary>
		/// Fills the whole client area first, then overlays the pressed part of the track on top of
		/// it.
		/// </summary>
		protected internal override void DrawParentBackground(Graphics g)
		{
            // use classic drawing if flat
            if (m_Palette.BlendStyle != BlendStyle.Flat)
            {
                // call the glass version of this method
                DrawGlassBackground(g);
                return;
            }

			NScrollBar pBar = m_Parent as NScrollBar;
			// use the theme only with the windows default palette
			bool bXPThemeActive = m_Palette.IsWindowsClassicThemeEnabled && m_Palette.IsXPThemeEnabled;
			// A thumb moving along Direction.Left uses the horizontal track part; any other
			// direction uses the vertical one.
			int iPart = pBar.m_Thumb.m_Direction == Direction.Left ? SBP_UPPERTRACKHORZ : SBP_UPPERTRACKVERT;

            // A disabled bar gets only the disabled fill, and no pressed-track overlay is drawn.
            if (!pBar.Enabled)
            {
                // draw themed
                if (bXPThemeActive)
                {
                    // draw disabled
                    int iState = SCRBS_DISABLED;
                    NUxTheme.DrawThemeBackground(WindowClass.ScrollBar, g, iPart, iState, pBar.ClientRectangle);

                    return;
                }
                // or classic
                else
                {
                    g.Clear(m_Palette.m_ColorTable.m_Control.Light);
                    return;
                }
            }

			// True while the bar's hit state is one of the two pressed-track values, i.e. the
			// track is held before or after the thumb.
			bool bHotThumbTrack = pBar.m_State == HitTestResult.BeforeThumbPressed ||
				pBar.m_State == HitTestResult.AfterThumbPressed;

            // draw themed
			if (bXPThemeActive)
			{
				// The bar is known to be enabled at this point, so this yields the normal state.
				int iState = pBar.Enabled ? SCRBS_NORMAL : SCRBS_HOT;
				NUxTheme.DrawThemeBackground(WindowClass.ScrollBar, g, iPart, iState, pBar.ClientRectangle); 
			}
            // or classic
            else
            {
                g.Clear(m_Palette.m_ColorTable.m_Control.Light);
            }

			// Pressed Button
			if (!bHotThumbTrack)
				return;

            // get the thumb track rectangle
			Rectangle rcThumbTrack = pBar.GetThumbTrackRect();
            // get cursor position relative to the bar
			Point ptCursor = pBar.PointToClient(Control.MousePosition);
            // if the cursor is not on top of the track rect - return
			if (!rcThumbTrack.Contains(ptCursor))
				return;

            // if themed
            if (bXPThemeActive)
            {
                // Pressed overlay covers only the track rectangle, on top of the full-client fill,
                // and only while the pointer is inside that rectangle.
                int iState = SCRBS_PRESSED;
                NUxTheme.DrawThemeBackground(WindowClass.ScrollBar, g, iPart, iState, rcThumbTrack);
            }
            // or classic
            else
            {
                m_Brush.Color = m_Palette.m_ColorTable.m_Control.Dark;
                g.FillRectangle(m_Brush, rcThumbTrack);
            }
        }
		#endregion

		#region Button
		/// <summary>
		/// Dispatch order matters: invisible buttons and the thumb of a disabled bar draw nothing.
		/// The classic-theme check also comes before the blend-style check, so a classic-theme
		/// palette never reaches the glass path even with a non-Flat blend.
		/// </summary>
		public virtual void DrawButton(Graphics g, NScrollBarButton button)
		{
			if (!button.m_bVisible)
                return;

        	// if thumb and disabled
			if (button.m_bThumb && !m_Parent.Enabled)
				return;

			// windows default
			if (m_Palette.IsWindowsClassicThemeEnabled)
			{
				DrawButtonWindowsDefault(g, button);
                return;
			}

            // draw glass buttons
            if (m_Palette.BlendStyle != BlendStyle.Flat)
            {
                DrawGlassButton(g, button);
                return;
            }

            bool bDrawPressed = false;
			NScrollBar pBar = m_Parent as NScrollBar;
			Rectangle rcButton = button.m_cBounds;

            // draw background color flat
			if (!pBar.Enabled)
				m_Brush.Color = m_Palette.m_ColorTable.m_Control.GetGrayed(-30);
			else
				m_Brush.Color = GetBackgroundColor(button);

			// The fill covers the full bounds; only the border below uses the rectangle shrunk by
			// one pixel in width and height.
			g.FillRectangle(m_Brush, rcButton);

            // get the border style
			BorderStyle3D eStyle = BorderStyle3D.RaisedOuter;
			
			m_Pen.Color = GetBorderColor(eStyle);

            // Example: 16x16 bounds give a 15x15 border rectangle from the same origin.
            rcButton.Width -= 1;
            rcButton.Height -= 1;

            // draw border
			NUIRenderer.DrawBorder3D(g, rcButton, eStyle, m_Pen.Color, m_Pen.Color);

            // if thumb
            if (button.m_bThumb)
            {
                // draw the thumb gripper
                DrawThumbGripper(g, button);
            }
            else
            {
                // draw the arrow flat
                if (!pBar.Enabled)
                    m_Brush.Color = m_Palette.m_ColorTable.m_Arrow.GetGrayed(-100);
                else
                    m_Brush.Color = GetArrowColor(button);
			
                // The arrow goes into the inner m_cbtnBounds rectangle rather than the full
                // button. Its color was just set on m_Brush, since DrawArrow gets no color
                // argument.
                Rectangle rcArrow = button.m_cbtnBounds;
			
                if (bDrawPressed)
                    rcArrow.Offset(1, 1);
			
                DrawArrow(g, rcArrow, button.m_Direction);
            }
		}
		/// <summary>
		/// Reached whenever the classic theme is enabled; when XP theming is also on, the uxtheme
		/// path takes over entirely.
		/// </summary>
		public virtual void DrawButtonWindowsDefault(Graphics g, NScrollBarButton button)
		{
			NScrollBar pBar = m_Parent as NScrollBar;
			Rectangle rcButton = button.m_cBounds;
		
			if (m_Palette.IsXPThemeEnabled)
			{
				DrawThemeButton(g, button);
				return;
			}
			
			Rectangle rcArrow = button.m_cbtnBounds;

			if (!m_Parent.Enabled)
			{
				m_Brush.Color = m_Palette.m_ColorTable.m_Control.GetGrayed(-30);
				g.FillRectangle(m_Brush, rcButton);
			}
			else
			{
				g.FillRectangle(SystemBrushes.Control, rcButton);
			}

			// Border by state: at rest, m_bRaiseInnerBorder picks RaisedInner over Raised, and
			// hover is Raised. A pressed arrow goes Flat and shifts its arrow by (1,1), while a
			// pressed thumb stays Raised.
			switch (button.m_State)
			{
				case InteractiveState.Default:
				{
					if (pBar.m_bRaiseInnerBorder)
						ControlPaint.DrawBorder3D(g, rcButton, Border3DStyle.RaisedInner);
					else
						ControlPaint.DrawBorder3D(g, rcButton, Border3DStyle.Raised);
					break;
				}
				case InteractiveState.Hovered:
					ControlPaint.DrawBorder3D(g, rcButton, Border3DStyle.Raised);
					break;
				case InteractiveState.Pressed:
				{
					if (button.m_bThumb)
					{
						ControlPaint.DrawBorder3D(g, rcButton, Border3DStyle.Raised);
					}
					else
					{
						ControlPaint.DrawBorder3D(g, rcButton, Border3DStyle.Flat);
						rcArrow.Offset(1, 1);
					}
					break;
				}
			}

			// On this path the thumb is only a bordered block; only arrow buttons get a glyph.
			if (button.m_bThumb)
				return;

			Color clrArrow = m_Palette.m_ColorTable.m_Arrow.Color;

			// Disabled arrows use the arrow color with its brightness lowered by 100.
			m_Brush.Color = m_Parent.Enabled ? clrArrow : NColorHelper.IncreaseBrightness(clrArrow, -100);
			
			DrawArrow(g, rcArrow, button.m_Direction);
		}
		/// <summary>
		/// Thumbs are handed to DrawThemeThumb; arrow buttons all share SBP_ARROWBTN and differ
		/// only in state.
		/// </summary>
		public virtual void DrawThemeButton(Graphics g, NScrollBarButton button)
		{
			// draw themed
			if (button.m_bThumb)
			{
				DrawThemeThumb(g, button);
				return;
			}

			int iPart = SBP_ARROWBTN, iState = 0;
			bool bEnabled = m_Parent.Enabled;

			// Only the Default state consults Enabled; Hovered and Pressed map to the hot and
			// pressed states as they are. A direction outside the four cases leaves iState at 0.
			// Example: a Bottom button in Default on a disabled bar gets ABS_DOWNDISABLED.
			switch (button.m_Direction)
			{
				case Direction.Left:
				{
					switch (button.m_State)
					{
						case InteractiveState.Default : iState = bEnabled ? ABS_LEFTNORMAL : ABS_LEFTDISABLED; break;
						case InteractiveState.Hovered : iState = ABS_LEFTHOT; break;
						case InteractiveState.Pressed : iState = ABS_LEFTPRESSED; break;
					}
					break;
				}
				case Direction.Right:
				{
					switch (button.m_State)
					{
						case InteractiveState.Default : iState = bEnabled ? ABS_RIGHTNORMAL : ABS_RIGHTDISABLED; break;
						case InteractiveState.Hovered :	iState = ABS_RIGHTHOT; break;
						case InteractiveState.Pressed : iState = ABS_RIGHTPRESSED; break;
					}
					break;
				}
				case Direction.Top:
				{
					switch (button.m_State)
					{
						case InteractiveState.Default : iState = bEnabled ? ABS_UPNORMAL : ABS_UPDISABLED; break;
						case InteractiveState.Hovered :	iState = ABS_UPHOT; break;
						case InteractiveState.Pressed : iState = ABS_UPPRESSED; break;
					}
					break;
				}
				case Direction.Bottom:
				{
					switch (button.m_State)
					{
						case InteractiveState.Default : iState = bEnabled ? ABS_DOWNNORMAL : ABS_DOWNDISABLED; break;
						case InteractiveState.Hovered : iState = ABS_DOWNHOT; break;
						case InteractiveState.Pressed : iState = ABS_DOWNPRESSED;	break;
					}
					break;
				}
			}

			Rectangle rcButton = button.m_cBounds;					
			NUxTheme.DrawThemeBackground(WindowClass.ScrollBar, g, iPart, iState, rcButton);
		}
		/// <summary>
		/// Horizontal parts are the default. Only Direction.Top switches to the vertical thumb and
		/// gripper parts and measures height instead of width.
		/// </summary>
		public virtual void DrawThemeThumb(Graphics g, NScrollBarButton button)
		{
			int iPart = SBP_THUMBBTNHORZ;
			int iGripperPart = SBP_GRIPPERHORZ, iGripperState = SCRBS_NORMAL;
			int iState = 0;
			bool bEnabled = m_Parent.Enabled;

			Rectangle rc = button.m_cBounds;

			// Short thumbs get no gripper: a horizontal thumb 12 pixels wide gets none, one 13
			// pixels wide does.
			bool bDrawGripper = rc.Width > 12;

			Direction eDirection = button.m_Direction;
			if (eDirection == Direction.Top)
			{
				iPart	= SBP_THUMBBTNVERT;
				iGripperPart = SBP_GRIPPERVERT;
				bDrawGripper = rc.Height > 12;
			}
			switch (button.m_State)
			{
				case InteractiveState.Default : // normal
				{					
					// A disabled bar forces the disabled state whatever the interaction state, and
					// the gripper always takes the same state as the thumb.
					iGripperState = iState = bEnabled ? SCRBS_NORMAL			: SCRBS_DISABLED;
					break;
				}
				case InteractiveState.Hovered : // hover
				{
					iGripperState = iState = bEnabled ? SCRBS_HOT				: SCRBS_DISABLED;
					break;
				}
				case InteractiveState.Pressed : // pressed
				{
					iGripperState = iState = bEnabled ? SCRBS_PRESSED			: SCRBS_DISABLED;
					break;
				}
			}

			// The gripper is drawn after the thumb and over the same rectangle, so it lands on
			// top.
			NUxTheme.DrawThemeBackground(WindowClass.ScrollBar, g, iPart, iState, rc);

			if (bDrawGripper)
				NUxTheme.DrawThemeBackground(WindowClass.ScrollBar, g, iGripperPart, iGripperState, rc);
		}
		/// <summary>
		/// Flat button fill: hover and push reuse the caption-button colors, and any other state
		/// uses the control color.
		/// </summary>
		protected internal virtual Color GetBackgroundColor(NScrollBarButton button)
		{
			switch (button.m_State)
			{
				case InteractiveState.Hovered : 
					return m_Palette.m_ColorTable.m_CaptionButtonHover.Color;
				case InteractiveState.Pressed :
					return m_Palette.m_ColorTable.m_CaptionButtonPush.Color;
				default :
					return m_Palette.m_ColorTable.m_Control.Color;
			}
		}
		/// <summary>
		/// Only RaisedOuter gets the border color; DrawButton always passes RaisedOuter.
		/// </summary>
		protected internal virtual Color GetBorderColor(BorderStyle3D style)
		{
			if (style == BorderStyle3D.RaisedOuter)
				return m_Palette.m_ColorTable.m_Border.Color;
			else
				return m_Palette.m_ColorTable.m_Control.Color;
		}
		/// <summary>
		/// Hovered and pressed arrows share the accent color.
		/// </summary>
		protected internal virtual Color GetArrowColor(NScrollBarButton button)
		{
			switch (button.m_State)
			{
				case InteractiveState.Hovered :
				case InteractiveState.Pressed :
					return m_Palette.m_ColorTable.m_ArrowAccent.Color;
				default :
					return m_Palette.m_ColorTable.m_Arrow.Color;
			}
		}
		/// <summary>
		/// Glass track: a gradient from a slightly darkened face color to the scroll bar back
		/// color. It runs at 90 degrees for horizontal bars and 0 for vertical ones.
		/// </summary>
		protected internal virtual void DrawGlassBackground(Graphics g)
		{
			NScrollBar pBar = m_Parent as NScrollBar;
			Orientation eOrientation = pBar.Orientation;
			float fAngle = eOrientation == Orientation.Horizontal ? 90f : 0f;

			bool bThumbPressed = (pBar.m_State == HitTestResult.BeforeThumbPressed || pBar.m_State == HitTestResult.AfterThumbPressed);

			Rectangle rcClient = pBar.ClientRectangle;

            Color clrFace		= m_Palette.m_ColorTable.m_Control.Color;
            Color clrFaceLight	= NColorHelper.IncreaseBrightness(clrFace, -10);
			Color clrFacePressed= m_Palette.m_ColorTable.m_ScrollBarBack.Color;

            LinearGradientBrush br = new LinearGradientBrush(rcClient, clrFaceLight, clrFacePressed, fAngle);
            g.FillRectangle(br, rcClient);

			// While the track is held, the same brush gets new colors (pressed color to light
			// face) and fills only the track rectangle. Unlike the flat path, this does not check
			// the pointer position.
			if (bThumbPressed)
			{
				Rectangle rcTrack = pBar.GetThumbTrackRect();

				br.LinearColors = new Color[] { m_Palette.m_ColorTable.m_ScrollBarPressed.Color, clrFaceLight};

				g.FillRectangle(br, rcTrack);
			}

			// The brush is created on each call, so it is disposed here once both fills are done.
			br.Dispose();
		}
		/// <summary>
		/// Glass button: a gradient fill chosen by state, an outer border-colored rectangle and a
		/// white rectangle one pixel inside it, then the arrow for non-thumb buttons.
		/// </summary>
		protected internal virtual void DrawGlassButton(Graphics g, NScrollBarButton button)
		{
			NScrollBar pBar = m_Parent as NScrollBar;
			Orientation eOrientation = pBar.Orientation;
			Rectangle rcButton = button.m_cBounds;
			float fAngle = 0f;
			bool bEnabled = pBar.Enabled;

			// The angles are the reverse of DrawGlassBackground: 0 for horizontal bars and 90 for
			// vertical ones.
			switch (eOrientation)
			{
				case Orientation.Horizontal : fAngle = 0f; break;
				case Orientation.Vertical	: fAngle = 90f;	break;
			}

			// decrement width to reserve some space for the shadow
			rcButton.Width	-= 1;
			rcButton.Height	-= 1;

			// For the thumb, the Fill methods run with the palette's blend style set to Flat, and
			// the style is restored right after. Arrow buttons fill with the style unchanged.
			BlendStyle eOriginalBlendStyle = m_Palette.m_BlendStyle;

			if (button.m_bThumb)
				m_Palette.m_BlendStyle = BlendStyle.Flat;

			// disabled
			if (!bEnabled)
			{
				m_Brush.Color = m_Palette.m_ColorTable.m_Control.GetGrayed(-30);
				g.FillRectangle(m_Brush, rcButton);
			}
            // otherwise
			else
			{
				switch (button.m_State)
				{
					case InteractiveState.Default	: FillDefault(g, rcButton, fAngle); break;
					case InteractiveState.Hovered	: FillHover(g, rcButton, fAngle); break;
					case InteractiveState.Pressed	: FillPush(g, rcButton, fAngle); break;
				}
			}

			if (button.m_bThumb)
				m_Palette.m_BlendStyle = eOriginalBlendStyle;

			// border
			m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
			g.DrawRectangle(m_Pen, rcButton);
			
			// inner border
			rcButton.Inflate(-1, -1);
			// The inner rectangle sits one pixel inside the outer border; a 15x15 outer rectangle
			// gives a 13x13 inner one offset by (1,1).
			m_Pen.Color = Color.White;
			g.DrawRectangle(m_Pen, rcButton);

			// if thumb
			if (button.m_bThumb)
				return;

			// draw arrow
			Rectangle rcArrow = button.m_cbtnBounds;

			Color clrArrow = m_Palette.m_ColorTable.m_Arrow.Color;

			// Disabled arrows are darkened by 60 here, less than the 100 used on the classic path.
			if (!bEnabled)
				clrArrow = NColorHelper.IncreaseBrightness(clrArrow, -60);
	
			m_Brush.Color = clrArrow;
			
			DrawArrow(g, rcArrow, button.m_Direction);
		}
		/// <summary>
		/// The grip is four highlight lines interleaved with four dark lines, each dark line one
		/// pixel right of its highlight. Example: for a 40x16 horizontal thumb at the origin, the
		/// 8x8 area starts at (16,4). Highlight lines run at x=16,18,20,22 from y=3 to 11, and dark
		/// lines at x=17,19,21,23 from y=4 to 12.
		/// </summary>
		public virtual void DrawThumbGripper(Graphics g, NScrollBarButton button)
		{
			Rectangle rcButton = button.m_cBounds;

			Rectangle rcGripper = new Rectangle(rcButton.Left + (rcButton.Width-GRIPPER_SIZE)/2,
				rcButton.Top + (rcButton.Height-GRIPPER_SIZE)/2, GRIPPER_SIZE, GRIPPER_SIZE);

			Color clrDark		= NColorHelper.Dark(m_Palette.m_ColorTable.m_Control.Color);
			Color clrHighlight	= NColorHelper.LightLight(m_Palette.m_ColorTable.m_Control.Color);

			int nOffset, nDelta;

			switch (button.m_Direction)
			{
				case Direction.Left :

					if (rcButton.Width <= 12)
						return;

					nOffset = rcGripper.Left;
					nDelta	= rcGripper.Top-1;

					int nEnd = rcGripper.Bottom-1;

					m_Pen.Color  = clrHighlight;
					for (int i=0; i<4; i++)
					{
						g.DrawLine(m_Pen, nOffset, nDelta, nOffset, nEnd);
						nOffset+=2;
					}

					nOffset = rcGripper.Left + 1;
					nDelta	= rcGripper.Top;

					nEnd = rcGripper.Bottom;

					m_Pen.Color = clrDark;
					for (int i=0; i<4; i++)
					{
						g.DrawLine(m_Pen, nOffset, nDelta, nOffset, nEnd);
						nOffset+=2;
					}
					return;

				// Vertical thumbs draw the same pattern turned: horizontal lines stepping down by
				// two, skipped when the thumb is 12 pixels tall or less. Any other direction draws
				// no grip.
				case Direction.Top	:

					if (rcButton.Height <= 12)
						return;

					nOffset = rcGripper.Left-1;
					nDelta	= rcGripper.Top;

					int nEnd2 = rcGripper.Right-1;

					m_Pen.Color = clrHighlight;
					for (int i=0; i<4; i++)
					{
						g.DrawLine(m_Pen, nOffset, nDelta, nEnd2, nDelta);
						nDelta+=2;
					}

					nOffset = rcGripper.Left;
					nDelta	= rcGripper.Top + 1;

					nEnd2 = rcGripper.Right;

					m_Pen.Color = clrDark;
					for (int i=0; i<4; i++)
					{
						g.DrawLine(m_Pen, nOffset, nDelta, nEnd2, nDelta);
						nDelta+=2;
					}
					return;

			}
		}
		#endregion
	}
	#endregion
}
