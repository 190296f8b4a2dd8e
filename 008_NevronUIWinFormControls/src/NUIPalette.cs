/*
 * Supplies the default colors of a WinForms UI palette: NUIPalette derives from NPalette and
 * overrides one protected Init method per color scheme, and each override writes a DefaultColor
 * into entries of the inherited m_ColorTable. Beyond that table, the only shared state read here
 * is m_ThemeEnabled, which picks between two branches in InitXP. Inside a method, some entries are
 * built from entries set earlier in the same method, either through their DefaultColor or through
 * their Light, LightLight and Dark members, so the order of assignments matters. Colors come from
 * literal RGB values, from system colors that follow the user's Windows settings, from
 * ControlPaint lightening and darkening, and from NColorHelper blends.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.UI;
using Nevron.Utility;
using Nevron.Dom;
using Nevron.UI.WinForm.Design;

namespace Nevron.UI.WinForm.Controls
{
    #region NUIPalette
    /// <summary>
    /// Marked serializable for .NET serialization. The class declares no fields of its own, only
    /// overrides, so all serialized state comes from NPalette. The constructor is empty, so any
    /// scheme setup happens in the base type.
    /// </summary>
    [Serializable]
    public class NUIPalette : NPalette
    {
        #region Constructor

        /// <summary>
        /// Constructor
        /// </summary>
        public NUIPalette()
        {
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Builds a short label from the current Scheme by prefixing its string form with
        /// "ColorScheme: ". For example, a Scheme whose ToString gives "Gold" yields "ColorScheme:
        /// Gold". It writes nothing to the color table, so calling it does not change the palette.
        /// </summary>
        public override string ToString()
        {
            return "ColorScheme: " + this.Scheme.ToString();
        }

        #endregion

        #region Specific Color Schemes Initialization

        /// <summary>
        /// Mixes fixed olive RGB values for the control and gradient entries with system colors for
        /// text, shadow and menu. Because of those system colors, part of this scheme changes when
        /// the user changes their Windows colors. Pressed and checked share one gradient, and the
        /// hot and pressed gradients use the same warm values as the blue and silver variants
        /// below.
        /// </summary>
        protected override void InitLunaOlive()
        {
			m_ColorTable.m_Control.DefaultColor = Color.FromArgb(226, 231, 191); 
			m_ColorTable.m_Highlight.DefaultColor = ControlPaint.Light(Color.FromArgb(255, 214, 154)); 
			m_ColorTable.m_HighlightText.DefaultColor = SystemColors.ControlText; 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = m_ColorTable.m_Control.LightLight; 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = Color.FromArgb(177, 192, 140); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = Color.FromArgb(255, 244, 204); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = Color.FromArgb(255, 214, 154); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = Color.FromArgb(238, 149, 21); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = Color.FromArgb(251, 230, 148); 
			// Color is a struct, so this copies the pressed values as they stand now. If
			// PressedGradient entries are changed later, the checked gradient does not follow
			// them.
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = m_ColorTable.m_PressedGradientBegin.DefaultColor; 
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(116, 134, 94); 
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_ControlText.DefaultColor = SystemColors.ControlText; 
			m_ColorTable.m_Shadow.DefaultColor = 
			m_ColorTable.m_ControlBorder.DefaultColor = 
			m_ColorTable.m_HighlightBorder.DefaultColor = m_ColorTable.m_Control.Dark; 
			// The menu color comes from NColorHelper.CalculateColor applied to the system Window
			// and Control colors. Unlike the literal RGB values above, it follows the current
			// Windows settings.
			m_ColorTable.m_Menu.DefaultColor = 
				NColorHelper.CalculateColor(SystemColors.Window, SystemColors.Control, 180); 
			m_ColorTable.m_MenuText.DefaultColor = SystemColors.ControlText;
			m_ColorTable.m_Window.DefaultColor = m_ColorTable.m_Menu.DefaultColor;
			m_ColorTable.m_WindowText.DefaultColor = SystemColors.WindowText;
        }

        /// <summary>
        /// Luna blue variant. It has the same layout as the olive scheme, but ControlGradientBegin
        /// is a literal here instead of being derived from m_Control. The hot, pressed and checked
        /// gradients and the highlight use the same warm values as olive and silver, so only the
        /// control, gradient and border blues differ.
        /// </summary>
        protected override void InitLunaBlue()
        {
			m_ColorTable.m_Control.DefaultColor = Color.FromArgb(216, 231, 252); 
			m_ColorTable.m_Highlight.DefaultColor = ControlPaint.Light(Color.FromArgb(255, 214, 154)); ; 
			m_ColorTable.m_HighlightText.DefaultColor = SystemColors.ControlText; 
			// A fixed light blue rather than m_Control.LightLight as in the olive scheme, so
			// changing m_Control does not move this gradient start.
			m_ColorTable.m_ControlGradientBegin.DefaultColor = Color.FromArgb(203, 225, 252); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = Color.FromArgb(125, 165, 224); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = Color.FromArgb(255, 244, 204); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =  Color.FromArgb(255, 214, 154); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = Color.FromArgb(238, 149, 21); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = Color.FromArgb(251, 230, 148); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = m_ColorTable.m_PressedGradientBegin.DefaultColor; 
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(42, 102, 201); 
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			// The menu is computed from system colors, as in the olive scheme, so a user color
			// change shifts menus even in this blue scheme.
			m_ColorTable.m_Menu.DefaultColor = 
				NColorHelper.CalculateColor(SystemColors.Window, SystemColors.Control, 180); 
			m_ColorTable.m_MenuText.DefaultColor = SystemColors.ControlText;
			m_ColorTable.m_ControlText.DefaultColor = SystemColors.ControlText; 
			m_ColorTable.m_Shadow.DefaultColor =  
			m_ColorTable.m_ControlBorder.DefaultColor = 
			m_ColorTable.m_HighlightBorder.DefaultColor = m_ColorTable.m_Control.Dark;  
			m_ColorTable.m_Menu.DefaultColor = NColorHelper.CalculateColor(SystemColors.Window, SystemColors.Control, 180);  
			m_ColorTable.m_MenuText.DefaultColor = SystemColors.ControlText; 
			// Takes the menu color as it stands after the last menu assignment above it. Window
			// and menu therefore always match in this scheme.
			m_ColorTable.m_Window.DefaultColor = m_ColorTable.m_Menu.DefaultColor; 
			m_ColorTable.m_WindowText.DefaultColor = SystemColors.WindowText; 
        }

        /// <summary>
        /// Luna silver variant with the same structure as olive and blue. The control, gradient and
        /// border entries use gray-violet literals, and the warm hot, pressed and checked colors
        /// are kept.
        /// </summary>
        protected override void InitLunaSilver()
        {
			m_ColorTable.m_Control.DefaultColor = Color.FromArgb(223, 223, 234); 
			m_ColorTable.m_Highlight.DefaultColor = ControlPaint.Light(Color.FromArgb(255, 214, 154)); ; 
			m_ColorTable.m_HighlightText.DefaultColor = SystemColors.ControlText; 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = Color.FromArgb(225, 226, 236); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = Color.FromArgb(149, 147, 177); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = Color.FromArgb(255, 244, 204); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =  Color.FromArgb(255, 214, 154); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = Color.FromArgb(238, 149, 21); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = Color.FromArgb(251, 230, 148); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = m_ColorTable.m_PressedGradientBegin.DefaultColor; 
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			// A muted violet-gray border stands in for the olive and blue border literals.
			// LightBorder stays white, as in the other Luna variants.
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(122, 121, 153);  
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_ControlText.DefaultColor = SystemColors.ControlText; 
			m_ColorTable.m_Shadow.DefaultColor =  
			m_ColorTable.m_ControlBorder.DefaultColor = 
			m_ColorTable.m_HighlightBorder.DefaultColor = m_ColorTable.m_Control.Dark;  
			m_ColorTable.m_Menu.DefaultColor = NColorHelper.CalculateColor(SystemColors.Window, SystemColors.Control, 180);  
			m_ColorTable.m_MenuText.DefaultColor = SystemColors.ControlText;  
			m_ColorTable.m_Window.DefaultColor = m_ColorTable.m_Menu.DefaultColor; 
			m_ColorTable.m_WindowText.DefaultColor = SystemColors.WindowText; 
        }

		/// <summary>
		/// Builds the XP-style palette almost entirely from system colors. When m_ThemeEnabled is
		/// false, every gradient pair gets a single flat color. When it is true, the control
		/// gradient is built with ControlPaint and the shadow comes from the visual-style theme.
		/// The assignments after the if/else run in both cases.
		/// </summary>
		protected override void InitXP()
		{
			// With themes off, each gradient gets identical begin and end colors, so gradients are
			// drawn as solid fills in the classic look.
			if(!this.m_ThemeEnabled)
			{
				// Both control gradient ends get SystemColors.Control through chained assignment,
				// which makes the control gradient flat.
				m_ColorTable.m_ControlGradientBegin.DefaultColor = 
					m_ColorTable.m_ControlGradientEnd.DefaultColor = SystemColors.Control; 
				// The hot begin and end share one NColorHelper blend of Highlight and
				// ControlLightLight. The pressed and checked pairs below use the same two inputs
				// with different third arguments.
				m_ColorTable.m_HotGradientBegin.DefaultColor = 
					m_ColorTable.m_HotGradientEnd.DefaultColor = 
					NColorHelper.CalculateColor(SystemColors.Highlight, SystemColors.ControlLightLight, 100); 
				m_ColorTable.m_PressedGradientEnd.DefaultColor = 
					m_ColorTable.m_PressedGradientBegin.DefaultColor = NColorHelper.CalculateColor(SystemColors.Highlight, SystemColors.ControlLightLight, 160);
				m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
					m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
					NColorHelper.CalculateColor(SystemColors.Highlight, SystemColors.ControlLightLight, 120);

				m_ColorTable.m_ControlText.DefaultColor = SystemColors.ControlText; 
				m_ColorTable.m_HighlightText.DefaultColor = SystemColors.ControlText; 
				m_ColorTable.m_Shadow.DefaultColor = SystemColors.ControlDarkDark; 
				m_ColorTable.m_Control.DefaultColor = SystemColors.Control; 
			}
			else
			{
				// With themes on, the control gradient runs from ControlPaint.Light of Control to
				// ControlPaint.LightLight of ControlDark, so its two ends differ.
				m_ColorTable.m_ControlGradientBegin.DefaultColor = 
					ControlPaint.Light(SystemColors.Control); ; 
				m_ColorTable.m_ControlGradientEnd.DefaultColor = 
					ControlPaint.LightLight(SystemColors.ControlDark); 
				m_ColorTable.m_HotGradientBegin.DefaultColor = 
					m_ColorTable.m_HotGradientEnd.DefaultColor = 
					NColorHelper.CalculateColor(SystemColors.Highlight, SystemColors.ControlLightLight, 100);
				// PressedGradientEnd derives from the hot begin set just above, and
				// PressedGradientBegin then copies it, which makes the pressed gradient flat.
				m_ColorTable.m_PressedGradientEnd.DefaultColor = 
					m_ColorTable.m_HotGradientBegin.Light; 
				m_ColorTable.m_PressedGradientBegin.DefaultColor =
					m_ColorTable.m_PressedGradientEnd.DefaultColor;
				// Checked begin is the Light form of the pressed end, and checked end copies it.
				// The chain runs hot, then pressed, then checked, and reordering these lines would
				// break it.
				m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
					m_ColorTable.m_PressedGradientEnd.Light; 
				m_ColorTable.m_CheckedGradientEnd.DefaultColor =
					m_ColorTable.m_CheckedGradientBegin.DefaultColor;

				m_ColorTable.m_Control.DefaultColor = SystemColors.Control; 
				// The shadow is read from the current visual-style theme through
				// NUxTheme.GetThemeColor, with the tab window class and the arguments as written.
				// This is the only color in this file taken from the theme itself rather than from
				// SystemColors or literals.
				m_ColorTable.m_Shadow.DefaultColor = 
					NUxTheme.GetThemeColor(WindowClass.Tab, 1, 1, 3801); 
			}

			// From here on, the assignments run for both the themed and the unthemed case. They
			// win over any entry the branch above also set.
			m_ColorTable.m_ControlBorder.DefaultColor = 
				SystemColors.ControlDark; 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				ControlPaint.Dark(SystemColors.Highlight); 

			m_ColorTable.m_Highlight.DefaultColor = SystemColors.Highlight; 
			m_ColorTable.m_HighlightText.DefaultColor = SystemColors.HighlightText; 
			m_ColorTable.m_Border.DefaultColor = SystemColors.ControlDarkDark; 
			m_ColorTable.m_LightBorder.DefaultColor = Color.White;
			// The menu is a 0.5 interpolation between SystemColors.Menu and SystemColors.Window,
			// so it follows both system colors.
			m_ColorTable.m_Menu.DefaultColor = 
				NColorHelper.InterpolateColors(SystemColors.Menu, SystemColors.Window, 0.5f);
			m_ColorTable.m_MenuText.DefaultColor = SystemColors.MenuText; 
			m_ColorTable.m_ControlText.DefaultColor = SystemColors.ControlText; 
			m_ColorTable.m_Window.DefaultColor = SystemColors.Window; 
			m_ColorTable.m_WindowText.DefaultColor = SystemColors.WindowText; 		
		}

        /// <summary>
        /// Classic scheme derived from system colors. Most gradients are
        /// NColorHelper.InterpolateColors blends of Control, Window, ControlDark and Highlight, so
        /// the whole palette follows the user's Windows color settings instead of fixed RGB values.
        /// </summary>
        protected override void InitStandard()
        {
			m_ColorTable.m_Control.DefaultColor = SystemColors.Control; 
			// The highlight is a CalculateColor blend of Highlight and ControlLightLight. The
			// highlighted text stays ControlText instead of the system HighlightText.
			m_ColorTable.m_Highlight.DefaultColor = 
				NColorHelper.CalculateColor(SystemColors.Highlight, SystemColors.ControlLightLight, 100); 
			m_ColorTable.m_HighlightText.DefaultColor = SystemColors.ControlText; 
			// The control gradient runs between a 0.5 blend of Control with Window and a 0.6 blend
			// of Control with ControlDark. Both ends are recomputed from the system colors each
			// time this method runs.
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				NColorHelper.InterpolateColors(SystemColors.Control, SystemColors.Window, 0.5f); ; 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				NColorHelper.InterpolateColors(SystemColors.Control, SystemColors.ControlDark, 0.6f);
			// The hot and pressed ends use Highlight with Window at factors 0.7, 0.6 and 0.5, so
			// the three differ only in the factor passed.
			m_ColorTable.m_HotGradientBegin.DefaultColor =
				NColorHelper.InterpolateColors(SystemColors.Highlight, SystemColors.Window, 0.7f);
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				NColorHelper.InterpolateColors(SystemColors.Highlight, SystemColors.Window, 0.6f);
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				NColorHelper.InterpolateColors(SystemColors.Highlight, SystemColors.Window, 0.5f);
			// Unlike the three lines above, Window is the first argument and Highlight the second
			// here, with a factor of 0.2.
			m_ColorTable.m_PressedGradientBegin.DefaultColor =
				NColorHelper.InterpolateColors(SystemColors.Window, SystemColors.Highlight, 0.2f); ;
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				NColorHelper.CalculateColor(SystemColors.Highlight, SystemColors.ControlLightLight, 60);
			// The checked gradient is flat: its end copies the begin value computed on the line
			// above.
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = m_ColorTable.m_CheckedGradientBegin.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = SystemColors.ControlDarkDark; 
				
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_ControlBorder.DefaultColor = SystemColors.ControlDarkDark;
			// In this scheme the highlight border is the plain system Highlight, while the control
			// and outer borders use ControlDarkDark.
			m_ColorTable.m_HighlightBorder.DefaultColor = SystemColors.Highlight; 
			m_ColorTable.m_Menu.DefaultColor = 
				NColorHelper.CalculateColor(SystemColors.Window, SystemColors.Control, 200);  
			m_ColorTable.m_MenuText.DefaultColor = SystemColors.ControlText;  
			m_ColorTable.m_ControlText.DefaultColor = SystemColors.ControlText;  
			m_ColorTable.m_Shadow.DefaultColor = SystemColors.ControlDark; 
			m_ColorTable.m_Window.DefaultColor = m_ColorTable.m_Menu.DefaultColor; 
			m_ColorTable.m_WindowText.DefaultColor = SystemColors.WindowText; 		
        }

        /// <summary>
        /// Dark gray scheme. The control gradients and the pressed and checked colors are derived
        /// from the gray (80, 80, 80) and the hot colors, and the text colors are white or pale
        /// yellow on dark backgrounds.
        /// </summary>
        protected override void InitLonghorn()
        {
			// Both control gradient ends start from the same gray (80, 80, 80). Begin is
			// ControlPaint.Light of it and end is ControlPaint.Dark of it, so the gradient runs
			// from lighter to darker around that gray.
			m_ColorTable.m_ControlGradientBegin.DefaultColor = ControlPaint.Light(Color.FromArgb(80, 80, 80)); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = ControlPaint.Dark(Color.FromArgb(80, 80, 80)); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = Color.FromArgb(80, 80, 80); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = Color.FromArgb(60, 60, 60); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.Dark; 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientBegin.Light; 
			// The checked gradient swaps the hot colors: begin takes hot end (60, 60, 60) and end
			// takes hot begin (80, 80, 80), which reverses the direction of the hover gradient.
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.DefaultColor; 
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_HotGradientBegin.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				m_ColorTable.m_ControlGradientEnd.Dark; 
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_ControlBorder.DefaultColor = Color.Black; 
			m_ColorTable.m_Shadow.DefaultColor = Color.Black; 
			m_ColorTable.m_HighlightBorder.DefaultColor = Color.FromArgb(255, 223, 127); 
			m_ColorTable.m_Menu.DefaultColor = Color.FromArgb(91, 91, 91); 
			m_ColorTable.m_MenuText.DefaultColor = Color.White; 
			m_ColorTable.m_Control.DefaultColor = Color.FromArgb(90, 90, 90); 
			m_ColorTable.m_ControlText.DefaultColor = Color.White; 
			m_ColorTable.m_Window.DefaultColor = 
				m_ColorTable.m_Control.Light; 
			m_ColorTable.m_WindowText.DefaultColor = Color.White; 
			// The highlight reuses the hot begin gray (80, 80, 80), and the highlight text reuses
			// the pale yellow from HighlightBorder, so the two pairs read as one accent.
			m_ColorTable.m_Highlight.DefaultColor = Color.FromArgb(80, 80, 80); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(255, 223, 127);		  			
        }

        /// <summary>
        /// Warm orange and red scheme. The hot, checked, border and menu entries are derived from a
        /// few literals through the entries' Light, Dark and LightLight members. Text is black
        /// apart from white highlight text.
        /// </summary>
        protected override void InitEnergy()
        {
			m_ColorTable.m_ControlGradientBegin.DefaultColor = Color.FromArgb(255, 208, 168); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = Color.FromArgb(248, 182, 93); 
			// Hot end is set before hot begin because the begin is its Light member. Swapping the
			// two lines would derive begin from the entry's previous value.
			m_ColorTable.m_HotGradientEnd.DefaultColor = Color.FromArgb(255, 60, 71); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.Light; 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = Color.FromArgb(187, 80, 61);
			m_ColorTable.m_PressedGradientBegin.DefaultColor =
				Color.FromArgb(207, 123, 98); 
			// As in Longhorn, the checked gradient swaps the hot colors, so it runs from the red
			// hot end to its lighter form.
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_HotGradientBegin.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				m_ColorTable.m_ControlGradientEnd.Dark; 
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				m_ColorTable.m_ControlGradientEnd.Dark; 
			m_ColorTable.m_Shadow.DefaultColor = Color.FromArgb(124, 20, 25); 
			m_ColorTable.m_HighlightBorder.DefaultColor = Color.Black; 
			m_ColorTable.m_Menu.DefaultColor = 
				m_ColorTable.m_ControlGradientEnd.LightLight; 
			m_ColorTable.m_MenuText.DefaultColor = Color.Black; 
			m_ColorTable.m_Control.DefaultColor = Color.FromArgb(246, 178, 131); 
			m_ColorTable.m_ControlText.DefaultColor = Color.Black; 
			m_ColorTable.m_Window.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(250, 123, 129)); 
			m_ColorTable.m_WindowText.DefaultColor = Color.Black; 
			m_ColorTable.m_Highlight.DefaultColor = m_ColorTable.m_HotGradientEnd.DefaultColor; 
			m_ColorTable.m_HighlightText.DefaultColor = Color.White; 			
        }

        /// <summary>
        /// Pink and purple scheme built like Energy: a few purple literals feed the Light and Dark
        /// members for the hot, pressed, checked and border entries.
        /// </summary>
        protected override void InitLilac()
        {
			m_ColorTable.m_ControlGradientBegin.DefaultColor = Color.FromArgb(248, 175, 248); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = Color.FromArgb(193, 78, 145); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = Color.FromArgb(171, 62, 171); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.Light; 
			// Pressed end reuses the hot end RGB (171, 62, 171), and pressed begin is that entry's
			// Dark member, so this gradient goes from dark to base purple.
			m_ColorTable.m_PressedGradientEnd.DefaultColor = 
				Color.FromArgb(171, 62, 171); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor =
				m_ColorTable.m_PressedGradientEnd.Dark;
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.DefaultColor; 
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_HotGradientBegin.DefaultColor; 
			// Border and ControlBorder both take the Dark member of the control gradient end (193,
			// 78, 145).
			m_ColorTable.m_Border.DefaultColor = 
				m_ColorTable.m_ControlGradientEnd.Dark; 
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				m_ColorTable.m_ControlGradientEnd.Dark; 
			m_ColorTable.m_HighlightBorder.DefaultColor = Color.Black; 
			// The shadow is ControlPaint.Dark applied directly to the purple (171, 62, 171), not
			// read from an entry, so it does not follow changes to the hot or pressed entries.
			m_ColorTable.m_Shadow.DefaultColor = 
				ControlPaint.Dark(Color.FromArgb(171, 62, 171)); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(247, 179, 200); 
			m_ColorTable.m_MenuText.DefaultColor = Color.Black; 
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(247, 152, 156); 
			m_ColorTable.m_ControlText.DefaultColor = Color.Black; 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(252, 206, 218); 
			m_ColorTable.m_WindowText.DefaultColor = Color.Black; 
			m_ColorTable.m_Highlight.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.DefaultColor; 
			m_ColorTable.m_HighlightText.DefaultColor = Color.White; 					
        }

        /// <summary>
        /// Dark navy scheme with white text on dark controls and windows. The shadow and highlight
        /// border are white instead of dark, and the light border is a blue-gray instead of white.
        /// </summary>
        protected override void InitBlue()
        {
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(34, 51, 109)); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = m_ColorTable.m_ControlGradientBegin.Dark; 
			m_ColorTable.m_HotGradientEnd.DefaultColor = Color.FromArgb(43, 58, 156); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.Light; 
			// Unlike most schemes here, the pressed begin is set first and the end is derived from
			// it as its Light member.
			m_ColorTable.m_PressedGradientBegin.DefaultColor =
				Color.FromArgb(34, 51, 109);
			m_ColorTable.m_PressedGradientEnd.DefaultColor = m_ColorTable.m_PressedGradientBegin.Light;
			// The checked gradient swaps the hot colors: begin takes the hot end and end takes its
			// lighter hot begin.
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_HotGradientEnd.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_HotGradientBegin.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(14, 29, 56); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(98, 111, 129); 
			m_ColorTable.m_ControlBorder.DefaultColor = Color.Black; 
			m_ColorTable.m_Shadow.DefaultColor = Color.White; 
			m_ColorTable.m_HighlightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_Menu.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(88, 125, 187)); 
			m_ColorTable.m_MenuText.DefaultColor = Color.Black; 
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(34, 51, 109); 
			m_ColorTable.m_ControlText.DefaultColor = Color.White; 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(88, 125, 187); 
			m_ColorTable.m_WindowText.DefaultColor = Color.White; 
			m_ColorTable.m_Highlight.DefaultColor = Color.FromArgb(43, 58, 156); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.White; 								
        }

        /// <summary>
        /// Yellow and gold scheme made of literal RGB values. The checked gradient copies the
        /// pressed one, and the highlight border and shadow copy ControlBorder.
        /// </summary>
        protected override void InitGold()
        {
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(255, 255, 175); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(239, 210, 108); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(255, 255, 186); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = 
				Color.FromArgb(255, 240, 124); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = 
				Color.FromArgb(196, 187, 109); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor =
				Color.FromArgb(255, 246, 126); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(74, 66, 46); 
			m_ColorTable.m_LightBorder.DefaultColor = Color.White; 
			m_ColorTable.m_ControlBorder.DefaultColor = Color.FromArgb(118, 103, 52); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				m_ColorTable.m_ControlBorder.DefaultColor; 
			m_ColorTable.m_Shadow.DefaultColor = 
				m_ColorTable.m_ControlBorder.DefaultColor; 
			// The menu is ControlPaint.LightLight of a gold close to the control gradient end,
			// which gives a very pale yellow.
			m_ColorTable.m_Menu.DefaultColor = 
				ControlPaint.LightLight(Color.FromArgb(240, 209, 107)); 
			m_ColorTable.m_MenuText.DefaultColor = Color.Black; 
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(239, 210, 108); 
			m_ColorTable.m_ControlText.DefaultColor = Color.Black; 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 255, 180); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(58, 44, 23); 
			m_ColorTable.m_Highlight.DefaultColor = Color.FromArgb(239, 210, 108); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.Black; 		
		
        }

        /// <summary>
        /// Cream and brown scheme of literal colors. Dark brown text is used for menus, controls
        /// and windows, and the checked gradient copies the pressed one.
        /// </summary>
        protected override void InitPopcorn()
        {
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(255, 250, 235); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(235, 225, 212); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(255, 245, 230); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = 
				Color.FromArgb(230, 220, 210); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = 
				Color.FromArgb(187, 179, 168); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor =
				Color.FromArgb(235, 225, 212); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(171, 147, 119); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.White; 
			// ControlBorder and HighlightBorder get the same brown, so a highlighted item keeps
			// the normal border color.
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(150, 126, 101); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(150, 126, 101); 
			m_ColorTable.m_Shadow.DefaultColor = Color.FromArgb(133, 126, 119); 
			m_ColorTable.m_Menu.DefaultColor = Color.FromArgb(252, 252, 244); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(108, 72, 37); 
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(255, 255, 244); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(108, 72, 37); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 248, 233); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(91, 75, 57); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(246, 222, 181); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(90, 23, 0); 						
        }

        /// <summary>
        /// Blue-gray scheme made entirely of literal colors, apart from the checked gradient
        /// copying the pressed one. Unlike most schemes here, LightBorder is a muted gray-blue
        /// (158, 166, 182) instead of white.
        /// </summary>
        protected override void InitArctic()
        {
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(219, 226, 242); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(171, 179, 198); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(191, 199, 215); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = 
				Color.FromArgb(165, 172, 193); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = 
				Color.FromArgb(121, 131, 153); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor =
				Color.FromArgb(160, 169, 189); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(67, 72, 86); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(158, 166, 182); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(44, 48, 57); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(97, 105, 125); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(76, 82, 98); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(226, 234, 245); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(44, 48, 57); 
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(204, 212, 229); 
			m_ColorTable.m_ControlText.DefaultColor = Color.Black; 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(238, 240, 243); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(28, 30, 36); 
			// The highlight is a mid blue-gray with black highlight text.
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(161, 174, 207); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 								
        }

        /// <summary>
        /// High-contrast yellow, green and blue scheme of literal colors: yellow-green controls and
        /// windows, sky-blue hot, pressed and menu colors, and dark blue text.
        /// </summary>
        protected override void InitFancy()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(237, 255, 136); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(254, 254, 139); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(145, 196, 93); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(2, 64, 126); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(148, 244, 255); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(109, 179, 255); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(34, 130, 202); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(42, 163, 253); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(77, 101, 31); 
			// The light border is a bright green instead of the white used by most schemes.
			m_ColorTable.m_LightBorder.DefaultColor = Color.FromArgb(148, 255, 112); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(133, 125, 67); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(110, 152, 74); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(59, 141, 117); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(117, 192, 255); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 47, 103); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(243, 247, 101); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(4, 67, 85); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(163, 219, 102); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(49, 65, 20); 		
			
        }

        /// <summary>
        /// Neutral gray scheme: every literal here has equal red, green and blue parts, so every
        /// entry is a pure gray, from black text to the (248, 248, 248) gradient start.
        /// </summary>
        protected override void InitGrayScale()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(225, 225, 225); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(248, 248, 248); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(203, 203, 203); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(241, 241, 241); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(193, 193, 193); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(179, 179, 179); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(225, 225, 225); 
			// The checked gradient copies the pressed grays set on the two lines above and must
			// stay after them.
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(67, 67, 67); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(236, 236, 236); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(129, 129, 129); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(80, 80, 80); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(107, 107, 107); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(235, 235, 235); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(244, 244, 244); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(27, 27, 27); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(214, 214, 214); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(0, 0, 0); 					
        }

        /// <summary>
        /// Uses the same control, hot and pressed grays as InitGrayScale, but orange and yellow
        /// borders, window and highlight. Only the control color (217 instead of 225) and the menu
        /// gray also differ among the neutral entries.
        /// </summary>
        protected override void InitGrayAndCitrus()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(217, 217, 217); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(248, 248, 248); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(203, 203, 203); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(241, 241, 241); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(193, 193, 193); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(179, 179, 179); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(225, 225, 225); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(177, 101, 12); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 200, 24); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(149, 149, 149); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(141, 80, 8); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(107, 107, 107); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(186, 186, 186); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			// The window is a saturated orange with white window text, one of the few schemes here
			// with light text on the window background.
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(249, 139, 0); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(255, 224, 0); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(0, 0, 0); 
        }

        /// <summary>
        /// Peach and orange scheme of literal colors, with blue-gray control border and shadow and
        /// white text on an orange highlight.
        /// </summary>
        protected override void InitExotic()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(252, 217, 201); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(255, 234, 207); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(249, 145, 39); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(241, 133, 86); 
			// HotGradientEnd and PressedGradientEnd share (235, 95, 35), so hover and pressed
			// gradients end on the same orange.
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(235, 95, 35); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(235, 95, 35); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(245, 174, 144); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(177, 101, 12); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 200, 24); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(89, 98, 153); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(210, 94, 44); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(62, 104, 162); 
			m_ColorTable.m_Menu.DefaultColor =
				Color.FromArgb(253, 239, 234); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(240, 241, 249); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(238, 111, 57); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(255, 255, 255); 
        }

        /// <summary>
        /// Pale sea-green scheme of literal colors. Border, ControlBorder and Shadow share one
        /// green, (65, 131, 111), and the window is pure white.
        /// </summary>
        protected override void InitOcean()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(220, 238, 233); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(251, 253, 253); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = 
				Color.FromArgb(164, 210, 198); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(250, 252, 251); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(169, 213, 202); 
			// The pressed gradient runs from nearly white (249, 251, 251) at begin to green (143,
			// 201, 183) at end, and the checked gradient copies both.
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(143, 201, 183); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(249, 251, 251); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(65, 131, 111); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(65, 131, 111); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(107, 182, 159); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(65, 131, 111); 
			m_ColorTable.m_Menu.DefaultColor = Color.FromArgb(238, 247, 244); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(164, 210, 198); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(0, 0, 0); 
        }

        /// <summary>
        /// Pink and red scheme. The control gradient ends are made with ControlPaint.Light, the
        /// other entries are literals, and the menu text uses the named color Color.Brown.
        /// </summary>
        protected override void InitRosemary()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(255, 173, 173); 
			// Both control gradient ends pass through the one-argument ControlPaint.Light, so each
			// is halfway between its literal and that literal's LightLight form.
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(255, 196, 196)); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(243, 91, 91)); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(101, 19, 19); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(245, 124, 124); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(243, 91, 91); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(198, 93, 93); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(243, 103, 103); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(171, 13, 13); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			// ControlBorder and HighlightBorder share (200, 56, 56), so highlighted items keep the
			// control border color.
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(200, 56, 56); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(200, 56, 56); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(187, 43, 43); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(250, 204, 204); 
			m_ColorTable.m_MenuText.DefaultColor = Color.Brown; 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 225, 225); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(161, 13, 13); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(245, 120, 120); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(255, 255, 255); 					
        }

        /// <summary>
        /// Sand and khaki scheme that runs most literals through ControlPaint.Light with explicit
        /// fractions. A smaller fraction lightens less than the one-argument Light, which uses 0.5.
        /// </summary>
        protected override void InitDesert()
        {
			// Light with 0.3 moves (210, 206, 186) only part of the way toward its lightest form,
			// less than the one-argument Light used on the next line would.
			m_ColorTable.m_Control.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(210, 206, 186), 0.3f); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(224, 222, 208)); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(191, 185, 155), 0.3f); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(210, 203, 165)); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(173, 163, 122)); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(134, 124, 86), 0.2f); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(185, 178, 146), 0.3f); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(115, 83, 51); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(135, 108, 79); 
			// HighlightBorder and Shadow share (121, 114, 76).
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(121, 114, 76); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(121, 114, 76); 
			// The menu uses Light with 0.5, the same amount as the one-argument overload.
			m_ColorTable.m_Menu.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(226, 222, 202), 0.5f); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(241, 239, 226); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(189, 180, 140), 0.4f); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 						
        }

        /// <summary>
        /// Green and blue scheme: green control colors, blue hot, pressed and highlight colors.
        /// Several entries go through ControlPaint.Light with explicit fractions, and the window is
        /// an NColorHelper blend.
        /// </summary>
        protected override void InitLake()
        {
			m_ColorTable.m_Control.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(165, 220, 204), 0.4f); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(197, 233, 222), 0.4f); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				Color.FromArgb(98, 194, 165); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(174, 198, 232); 
			// The hot end, the pressed end and the pressed begin each lighten a different blue by
			// a different fraction (0.3, 0.4 and 0.5), so each step is tuned separately.
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(100, 146, 214), 0.3f); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(73, 127, 206), 0.4f); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(130, 167, 223), 0.5f); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(51, 133, 109); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(48, 120, 98); 
			// HighlightBorder and Shadow share the blue (62, 104, 162), which InitExotic also uses
			// for its shadow.
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(62, 104, 162); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(62, 104, 162); 
			m_ColorTable.m_Menu.DefaultColor =
				Color.FromArgb(233, 248, 243); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				 NColorHelper.InterpolateColors(
				 Color.FromArgb(233, 248, 243),
				 Color.FromArgb(124, 207, 182),
				 0.1f); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(190, 208, 235); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 			
        }

        /// <summary>
        /// Brown and tan scheme of literal colors. The pressed begin and the menu are made with
        /// ControlPaint.Light, and the checked gradient copies the pressed one.
        /// </summary>
        protected override void InitWood()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(229, 203, 177); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(240, 225, 209); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				Color.FromArgb(212, 170, 128); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(205, 157, 108); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(195, 142, 89); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(174, 118, 61); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(174, 118, 61), 0.5f); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(125, 92, 59); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(127, 92, 56); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(115, 83, 51); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(167, 120, 73); 
			// The menu lightens a beige by 0.6, more than the one-argument Light.
			m_ColorTable.m_Menu.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(231, 222, 213), 0.6f); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(250, 244, 239); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			// The highlight is a mid brown with white highlight text.
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(187, 128, 69); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(255, 255, 255); 					
        }

        /// <summary>
        /// Orange control colors with green hot and pressed colors. The pressed begin is derived
        /// from the pressed end already stored in the table.
        /// </summary>
        protected override void InitCarrotine()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(255, 225, 187); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(255, 234, 207); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(250, 150, 17), 0.4f); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(216, 236, 214); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(127, 179, 123); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				ControlPaint.Light(Color.FromArgb(77, 148, 75), 0.4f); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				ControlPaint.LightLight(m_ColorTable.m_PressedGradientEnd.DefaultColor); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(44, 114, 44); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(31, 120, 31); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(94, 124, 94); 
			// The shadow is orange (224, 145, 39), while the borders are green.
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(224, 145, 39); 
			m_ColorTable.m_Menu.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(255, 234, 207), 0.4f); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 247, 234); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			// The highlight lightens the hot end green (127, 179, 123) by 0.7, more than the
			// one-argument Light, so it comes out paler than the hot colors.
			m_ColorTable.m_Highlight.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(127, 179, 123), 0.7f); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 						
        }

        /// <summary>
        /// Flat light gray scheme: each gradient pair gets the same begin and end values, so
        /// nothing is drawn as a visible gradient. The only colored entry is a blue border.
        /// </summary>
        protected override void InitGnome()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(230, 230, 230); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(230, 230, 230); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				Color.FromArgb(230, 230, 230); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(240, 240, 240); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(240, 240, 240); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(204, 204, 204); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(204, 204, 204); 
			// Checked colors are their own literal (250, 250, 250) instead of copies of the
			// pressed gray, so checked items come out lighter than pressed ones.
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				Color.FromArgb(250, 250, 250);  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				Color.FromArgb(250, 250, 250); 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(68, 100, 172); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(153, 153, 153); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(92, 92, 92); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(82, 82, 82); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(230, 230, 230); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(214, 214, 214); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 										
        }

        /// <summary>
        /// Green control colors with a red pressed and checked accent. The checked gradient repeats
        /// the pressed literals instead of copying the entries, so the two have to be edited
        /// together to stay equal.
        /// </summary>
        protected override void InitStrawberry()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(163, 221, 203); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(197, 233, 222); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				Color.FromArgb(124, 207, 182); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(85, 187, 158); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(51, 133, 109); 
			// Pressed and checked both run from (234, 143, 150) to (210, 51, 62), and Border and
			// HighlightBorder share the deeper red (150, 65, 71).
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(210, 51, 62); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(234, 143, 150); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				Color.FromArgb(234, 143, 150);  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				Color.FromArgb(210, 51, 62); 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(150, 65, 71); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(48, 120, 98); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(150, 65, 71); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(48, 120, 98); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(221, 240, 234); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(233, 248, 243); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			// The highlight is red with white text, while ControlBorder and Shadow share the green
			// (48, 120, 98).
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(220, 90, 99); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(255, 255, 255); 					
        }

        /// <summary>
        /// Near-white controls with slate-blue hot, pressed and highlight colors. Two entries are
        /// made with ControlPaint lightening of the same slate (100, 116, 131).
        /// </summary>
        protected override void InitCorporate()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(250, 250, 250); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(252, 255, 253); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				ControlPaint.LightLight(Color.FromArgb(100, 116, 131)); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(197, 202, 206); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(89, 106, 126); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(100, 116, 131); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				ControlPaint.Light(Color.FromArgb(100, 116, 131), 1.0f); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(152, 149, 130); 
			// LightBorder is a dark brown (89, 73, 40) in this scheme, unlike the white of most
			// others.
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(89, 73, 40); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(85, 99, 112); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(63, 70, 76); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(85, 99, 112); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(251, 251, 251); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(108, 126, 146); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(255, 255, 255); 					
        }

        /// <summary>
        /// Light gray controls with an orange accent: orange control gradient, pressed colors and
        /// border, and a pale orange highlight. Hot colors are neutral grays.
        /// </summary>
        protected override void InitNevronDefault()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(245, 245, 245); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(253, 234, 212); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				Color.FromArgb(251, 200, 142); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(252, 252, 252); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(215, 215, 215); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(255, 153, 0); 
			// The pressed begin is ControlPaint.LightLight of the same orange (255, 153, 0) used
			// for the pressed end and the border.
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				ControlPaint.LightLight(Color.FromArgb(255, 153, 0)); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(255, 153, 0); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(128, 128, 128); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(128, 128, 128); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(151, 151, 151); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			// The highlight lightens the named color Color.Orange, not the (255, 153, 0) literal
			// used elsewhere in this method.
			m_ColorTable.m_Highlight.DefaultColor = 
				ControlPaint.LightLight(Color.Orange); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 			
        }

        /// <summary>
        /// Cream and amber scheme of literal colors with a dark red outer border. The menu and
        /// window share one cream, (251, 247, 237).
        /// </summary>
        protected override void InitSunset()
        {
			m_ColorTable.m_Control.DefaultColor = 
				Color.FromArgb(241, 221, 185); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = 
				Color.FromArgb(250, 243, 230); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor =
				Color.FromArgb(224, 180, 97); 
			m_ColorTable.m_ControlText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = 
				Color.FromArgb(254, 204, 153); 
			m_ColorTable.m_HotGradientEnd.DefaultColor =
				Color.FromArgb(236, 134, 10); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor =
				Color.FromArgb(184, 104, 8); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = 
				Color.FromArgb(251, 187, 121); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = 
				m_ColorTable.m_PressedGradientBegin.DefaultColor;  
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = 
				m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = 
				Color.FromArgb(144, 13, 0); 
			m_ColorTable.m_LightBorder.DefaultColor = 
				Color.FromArgb(255, 255, 255); 
			// ControlBorder and Shadow share (175, 126, 35).
			m_ColorTable.m_ControlBorder.DefaultColor = 
				Color.FromArgb(175, 126, 35); 
			m_ColorTable.m_HighlightBorder.DefaultColor = 
				Color.FromArgb(189, 101, 6); 
			m_ColorTable.m_Shadow.DefaultColor = 
				Color.FromArgb(175, 126, 35); 
			m_ColorTable.m_Menu.DefaultColor = 
				Color.FromArgb(251, 247, 237); 
			m_ColorTable.m_MenuText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Window.DefaultColor = 
				Color.FromArgb(251, 247, 237); 
			m_ColorTable.m_WindowText.DefaultColor = 
				Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = 
				Color.FromArgb(216, 133, 47); 
			m_ColorTable.m_HighlightText.DefaultColor = 
				Color.FromArgb(255, 255, 255); 			
        }

        /// <summary>
        /// Light blue controls with gold hot, pressed and highlight colors. ControlText, MenuText,
        /// WindowText and HighlightText all use one dark blue (22, 65, 181), so text color changes
        /// must be made in all four places.
        /// </summary>
        protected override void InitOffice2007Blue()
        {
			m_ColorTable.m_Control.DefaultColor = Color.FromArgb(191, 219, 255); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = Color.FromArgb(227, 239, 255); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = Color.FromArgb(183, 215, 255); 
			m_ColorTable.m_ControlText.DefaultColor = Color.FromArgb(22, 65, 181); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = Color.FromArgb(255, 244, 200); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = Color.FromArgb(255, 222, 126); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = Color.FromArgb(255, 168, 78); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = Color.FromArgb(255, 223, 151); 
			// The checked gradient copies the pressed pair set on the two lines above.
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = m_ColorTable.m_PressedGradientBegin.DefaultColor; 
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(55, 100, 160); 
			m_ColorTable.m_LightBorder.DefaultColor = Color.FromArgb(255, 255, 255); 
			// ControlBorder and Shadow share (101, 147, 207), and HighlightBorder is an orange
			// that matches the gold hot colors.
			m_ColorTable.m_ControlBorder.DefaultColor = Color.FromArgb(101, 147, 207); 
			m_ColorTable.m_HighlightBorder.DefaultColor = Color.FromArgb(251, 140, 60); 
			m_ColorTable.m_Shadow.DefaultColor = Color.FromArgb(101, 147, 207); 
			m_ColorTable.m_Menu.DefaultColor = Color.FromArgb(250, 250, 250); 
			m_ColorTable.m_MenuText.DefaultColor = Color.FromArgb(22, 65, 181); 
			m_ColorTable.m_Window.DefaultColor = Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_WindowText.DefaultColor = Color.FromArgb(22, 65, 181); 
			m_ColorTable.m_Highlight.DefaultColor = Color.FromArgb(251, 200, 79); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(22, 65, 181); 					
        }

        /// <summary>
        /// Blue-gray variant of the previous scheme, made of literal colors. The hot and pressed
        /// colors are cool blues instead of gold, and window text is black while the other text
        /// entries use dark blues.
        /// </summary>
        protected override void InitOffice2007Aqua()
        {
			m_ColorTable.m_Control.DefaultColor = Color.FromArgb(213, 218, 232); 
			m_ColorTable.m_ControlGradientBegin.DefaultColor = Color.FromArgb(247, 249, 253); 
			m_ColorTable.m_ControlGradientEnd.DefaultColor = Color.FromArgb(199, 205, 219); 
			m_ColorTable.m_ControlText.DefaultColor = Color.FromArgb(9, 32, 97); 
			m_ColorTable.m_HotGradientBegin.DefaultColor = Color.FromArgb(228, 232, 239); 
			m_ColorTable.m_HotGradientEnd.DefaultColor = Color.FromArgb(171, 186, 216); 
			m_ColorTable.m_PressedGradientEnd.DefaultColor = Color.FromArgb(149, 183, 232); 
			m_ColorTable.m_PressedGradientBegin.DefaultColor = Color.FromArgb(201, 217, 239); 
			m_ColorTable.m_CheckedGradientBegin.DefaultColor = m_ColorTable.m_PressedGradientBegin.DefaultColor; 
			m_ColorTable.m_CheckedGradientEnd.DefaultColor = m_ColorTable.m_PressedGradientEnd.DefaultColor; 
			m_ColorTable.m_Border.DefaultColor = Color.FromArgb(151, 160, 183); 
			m_ColorTable.m_LightBorder.DefaultColor = Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_ControlBorder.DefaultColor = Color.FromArgb(119, 130, 153); 
			m_ColorTable.m_HighlightBorder.DefaultColor = Color.FromArgb(100, 116, 150); 
			m_ColorTable.m_Shadow.DefaultColor = Color.FromArgb(119, 130, 153); 
			m_ColorTable.m_Menu.DefaultColor = Color.FromArgb(250, 250, 250); 
			m_ColorTable.m_MenuText.DefaultColor = Color.FromArgb(0, 21, 110); 
			m_ColorTable.m_Window.DefaultColor = Color.FromArgb(255, 255, 255); 
			m_ColorTable.m_WindowText.DefaultColor = Color.FromArgb(0, 0, 0); 
			m_ColorTable.m_Highlight.DefaultColor = Color.FromArgb(173, 202, 234); 
			m_ColorTable.m_HighlightText.DefaultColor = Color.FromArgb(0, 21, 110); 				
        }

		#endregion
    }
    #endregion
}
