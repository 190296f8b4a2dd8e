/*
 * Builds the Office 2003 look for ButtonBar parts by filling color tables with scheme-dependent
 * colors and turning table entries into NUIStyle objects. FillColorTable writes one indexed
 * palette, and the Get…Style methods read fixed indices from a table to build gradient fills,
 * one-pixel strokes and shapes. GetUIStyle picks which of those methods runs from the part id held
 * on the instance, so the part must be set before it is called. Each private Fill… method writes a
 * small 0–3 slot layout for one color scheme and state, and often leaves the other slots as they
 * were.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;

using Nevron.GraphicsCore;

namespace Nevron.UI.Themes.Office2003
{
	/// <summary>
	/// Responsible for calculating UI styles of ButtonBar items.
	/// </summary>
	internal class ButtonBarThemeClass : ThemeClassBase
	{
		#region Constructors
		/// <summary>
		/// Only hands the id to the base class; GetUIStyle later uses the same ClassId to fetch the
		/// table it reads from.
		/// </summary>
		internal ButtonBarThemeClass(int classId) : base(classId)
		{
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Writes the shared palette that the style methods below index into. Slots 0–1 feed
		/// GetBorderStyle, 2–3 feed GetBackgroundStyle, 5–14 hold the menu-item gradient pairs, 23
		/// and 27 the strokes, and 29–34 the gradient pairs used by GetButtonSideStyle.
		/// </summary>
		public override void FillColorTable(NColorTable table)
		{
			ColorScheme colorScheme = CurrentColorScheme;
			
			// Only LunaBlue has a case, so under LunaOlive, LunaSilver, Standard or Lake the table
			// is left exactly as it was passed in, with no defaults written.
			switch(colorScheme)
			{
				case ColorScheme.LunaBlue:
				{
					// Slots 0 and 1 are the gradient pair GetBorderStyle reads, and slots 2 and 3
					// the pair GetBackgroundStyle reads. With this palette a border runs from
					// (158,190,245) to (195,218,249) and a background from (221,236,254) to
					// (129,169,226).
					table.SetColor(0, Color.FromArgb(158, 190, 245));
					table.SetColor(1, Color.FromArgb(195, 218, 249));
					table.SetColor(2, Color.FromArgb(221, 236, 254));
					table.SetColor(3, Color.FromArgb(129, 169, 226));
					// None of the style methods in this class reads slot 4.
					table.SetColor(4, Color.FromArgb(59, 97, 156));


					// 15, // Text color MenuItemText
					table.SetColor(15, Color.FromArgb(0, 0, 0));

					// 16, // Text color MenuItemTextDisabled
					table.SetColor(16, Color.FromArgb(0, 0, 0));
		
					// 19, // Text color ButtonText
					table.SetColor(19, Color.FromArgb(0, 0, 0));
		
					// 20, // Text color ButtonTextDisabled
					table.SetColor(20, Color.FromArgb(0, 0, 0));
		
					// 17, // Text color CustomToolStripText
					table.SetColor(17, Color.FromArgb(0, 0, 0));
		
					// 21, // Text color CustomToolStripTextDisabled
					table.SetColor(21,Color.FromArgb(0, 0, 0));
		
					// 18, // Text color CustomToolStripArrow color
					table.SetColor(18, Color.FromArgb(141, 141, 141));
		
					// 24, // Menu Check-box and Radio glyph color
					table.SetColor(24, Color.FromArgb(0, 0, 128));
		
					// 25, // Menu Check-box and Radio glyph disabled
					table.SetColor(25, Color.FromArgb(0, 0, 128));
		
					// 26, // Menu Check-box and Radio glyph pressed
					table.SetColor(26, Color.FromArgb(0, 0, 128));
		
					// 23, // Menu Glyph border color
					table.SetColor(23, Color.FromArgb(0, 0, 128));
		
					// 27, // Menu border color
					table.SetColor(27, Color.FromArgb(0, 45, 150));
		
					// 29, // ButtonBarItem gradient light color (normal)
					table.SetColor(29, Color.FromArgb(117, 166, 241));
		
					// 30, // ButtonBarItem gradient dark color (normal)
					table.SetColor(30, Color.FromArgb(0, 53, 145));
		
					// 31, // ButtonBarItem gradient light color (highlight)
					table.SetColor(31, Color.FromArgb(255, 248, 211));
		
					// 32, // ButtonBarItem gradient dark color (highlight)
					table.SetColor(32, Color.FromArgb(255, 193, 118));
		
					// 33, // ButtonBarItem gradient light color (pressed)
					table.SetColor(33, Color.FromArgb(254, 149, 82));
		
					// 34, // ButtonBarItem gradient dark color (pressed)
					table.SetColor(34, Color.FromArgb(255, 217, 149));
		
					// 35, // ButtonBarItem text color
					table.SetColor(35, Color.FromArgb(0, 0, 0));
		
					// 36, // ButtonBarItem text disabled color
					table.SetColor(36, Color.FromArgb(255, 255, 255));

					// 28, // ButtonBarItem gradient light color (normal) Page 2 color
					table.SetColor(28, Color.FromArgb(117, 166, 241));
		
		
					// Menu item

					// 5, // Menu item light color (normal)
					table.SetColor(5, Color.FromArgb(255, 244, 204));
		
					// 6, // Menu item dark color (normal)
					table.SetColor(6, Color.FromArgb(255, 208, 145));
		
					// 7, // Menu item light color (pressed)
					table.SetColor(7, Color.FromArgb(254, 145, 78));
		
					// 8, // Menu item dark color (pressed)
					table.SetColor(8, Color.FromArgb(255, 211, 142));

					// 9, // Menu item light color (checked)
					table.SetColor(9, Color.FromArgb(255, 213, 140));
		
					// 10, // Menu item dark color (checked)
					table.SetColor(10, Color.FromArgb(255, 173, 86));
		
					// 11, // Menu item light color (checked, pressed)
					table.SetColor(11, Color.FromArgb(254, 145, 78));
		
					// 12, // Menu item dark color (checked, pressed)
					table.SetColor(12, Color.FromArgb(255, 211, 142));

					// 13, // Menu item light color (super tip normal)
					table.SetColor(13,Color.FromArgb(227, 239, 255));
		
					// 14, // Menu item dark color (super tip normal)
					table.SetColor(14,Color.FromArgb(132, 171, 226));

					break;
				}
			}
		}

		/// <summary>
		/// Ignores the hint argument and reads from the ButtonBarColorTable table, not from the
		/// table keyed by this instance's ClassId that GetUIStyle uses.
		/// </summary>
		public override Color GetColorHint(ColorHint hint, NPartStateInfo info)
		{
			Color color = Color.Empty;
			NColorTable table = Theme.GetColorTable((int)ThemeClassId.ButtonBarColorTable);
			
			switch(info.PartId)
			{
				// The Background part and the raw part id 1 share one branch, and both return slot
				// 2 of the ButtonBar table. Under the LunaBlue palette above, that is
				// (221,236,254).
				case (int)ButtonBarPart.Background :
				case 1 :
					color = table.GetColor(2);
					break;
			}
			
			// Any other part id falls through with Color.Empty, which callers can test to detect
			// that no hint applies.
			return color;
		}
			
		/// <summary>
		/// Dispatches on the instance's PartId, not on a parameter, to one builder per part,
		/// passing along the table for this ClassId and the state. A part id that matches no case
		/// leaves style null, so callers must handle a null result.
		/// </summary>
		public override NUIStyle GetUIStyle(int stateId)
		{
			NUIStyle style = null;
			
			// The table is looked up on every call rather than cached, so changes made to the
			// theme's table show up in the next style built.
			NColorTable table = Theme.GetColorTable(ClassId);
			
			switch(PartId)
			{
				case (int)ButtonBarPart.Background :
				{
					style = GetBackgroundStyle(table, stateId); 
					break;
				}
				case (int)ButtonBarPart.Border :
				{
					style = GetBorderStyle(table, stateId); 
					break;
				}
				case (int)ButtonBarPart.Button :
				{
					style = GetButtonStyle(table, stateId); 
					break;
				}
				case (int)ButtonBarPart.ButtonLeft :
				{
					// Left and right button sides share one builder and differ only in the flag.
					// Left gets a horizontal gradient and arrow orientation, and right a vertical
					// one.
					style = GetButtonSideStyle(table, stateId, false); 
					break;
				}
				case (int)ButtonBarPart.ButtonCenter :
				case (int)ButtonBarPart.ButtonEmpty :
				case (int)ButtonBarPart.ButtonFill :
				{
					// These three parts get a style with no fill, stroke or shape set, whatever
					// the state.
					style = GetEmptyStyle(); 
					break;
				}
				case (int)ButtonBarPart.ButtonRight :
				{
					style = GetButtonSideStyle(table, stateId, true); 
					break;
				}
				case (int)ButtonBarPart.ButtonTop :
				{
					style = GetButtonTopStyle(table, stateId); 
					break;
				}
				case (int)ButtonBarPart.ButtonBottom :
				{
					style = GetButtonBottomStyle(table, stateId); 
					break;
				}
				case (int)ButtonBarPart.ButtonMiddle :
				{
					style = GetButtonMiddleStyle(table, stateId); 
					break;
				}
			}
			
			return style;
		}
		#endregion


		#region Private Methods
		/// <summary>
		/// Writes background colors into slots 0–2 for the current scheme. Only state 0 has a case
		/// in every scheme, so any other state leaves the table untouched.
		/// </summary>
		private void FillBackgroundColors(int state, NColorTable table)
		{
			ColorScheme colorScheme = CurrentColorScheme;
			
			switch(colorScheme)
			{
				case ColorScheme.LunaBlue :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(221, 236, 254));
							table.SetColor(1, Color.FromArgb(129, 169, 226));
							table.SetColor(2, Color.FromArgb(59, 97, 156));
							break;
						}
					}
					break;
				}
				case ColorScheme.LunaOlive :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(244, 247, 222));
							table.SetColor(1, Color.FromArgb(183, 198, 145));
							table.SetColor(2, Color.FromArgb(96, 128, 88));
							break;
						}
					}
					break;
				}
				case ColorScheme.LunaSilver :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(243, 244, 250));
							table.SetColor(1, Color.FromArgb(153, 151, 181));
							table.SetColor(2, Color.FromArgb(124, 124, 148));
							break;
						}
					}
					break;
				}
				case ColorScheme.Standard :
				{
					switch(state)
					{
						case 0 :
						{
							// The Standard scheme derives its colors from SystemColors instead of
							// fixed RGB values, so its result follows the current Windows palette
							// each time this runs.
							table.SetColor(0, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Control, 0.2f));
							table.SetColor(1, SystemColors.Control);
							table.SetColor(2, NColorHelper.Light(SystemColors.ControlDark));
							break;
						}
					}
					break;
				}
				case ColorScheme.Lake :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(207, 237, 228));
							table.SetColor(1, Color.FromArgb(114, 200, 175));
							table.SetColor(2, Color.FromArgb(38, 98, 80));
							break;
						}
					}
					break;
				}
			}
		}

		/// <summary>
		/// Writes a button gradient pair into slots 0–1 and two text colors into slots 2–3. States
		/// are 0 normal, 1 highlight and 2 pressed. For LunaBlue the three pairs equal
		/// FillColorTable's slots 29–30, 31–32 and 33–34, which GetButtonSideStyle reads for the
		/// same states.
		/// </summary>
		private void FillButtonColors(int state, NColorTable table)
		{
			ColorScheme colorScheme = CurrentColorScheme;

			switch(colorScheme)
			{
				case ColorScheme.LunaBlue :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(117, 166, 241));
							table.SetColor(1, Color.FromArgb(0, 53, 145));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
						case 1 :
						{
							table.SetColor(0, Color.FromArgb(255, 248, 211));
							table.SetColor(1, Color.FromArgb(255, 193, 118));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
						case 2 :
						{
							table.SetColor(0, Color.FromArgb(254, 149, 82));
							table.SetColor(1, Color.FromArgb(255, 217, 149));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
					}
					break;
				}
				case ColorScheme.LunaOlive :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(176, 194, 140));
							table.SetColor(1, Color.FromArgb(96, 119, 107));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
						case 1 :
						{
							table.SetColor(0, Color.FromArgb(255, 248, 211));
							table.SetColor(1, Color.FromArgb(255, 193, 118));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
						case 2 :
						{
							table.SetColor(0, Color.FromArgb(254, 149, 82));
							table.SetColor(1, Color.FromArgb(255, 217, 149));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}

					}
					break;
				}
				case ColorScheme.LunaSilver :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(179, 178, 200));
							table.SetColor(1, Color.FromArgb(121, 119, 148));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
						case 1 :
						{
							table.SetColor(0, Color.FromArgb(255, 248, 211));
							table.SetColor(1, Color.FromArgb(255, 193, 118));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
						case 2 :
						{
							table.SetColor(0, Color.FromArgb(254, 149, 82));
							table.SetColor(1, Color.FromArgb(255, 217, 149));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
					}
					break;
				}
				case ColorScheme.Standard :
				{
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, NColorHelper.Light(SystemColors.ControlDark));
							table.SetColor(1, SystemColors.ControlDark);
							table.SetColor(2, SystemColors.ControlText);
							table.SetColor(3, SystemColors.ControlLightLight);
							break;
						}
						case 1 :
						{
							// Both stops blend ControlLightLight toward Highlight, with the second
							// using a larger weight (0.4 against 0.3) so the gradient has a
							// visible direction.
							table.SetColor(0, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.3f));
							table.SetColor(1, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.4f));
							table.SetColor(2, SystemColors.ControlText);
							table.SetColor(3, SystemColors.ControlLightLight);
							break;
						}
						case 2 :
						{
							// Both stops get the identical blended color, so the pressed Standard
							// button draws as a flat fill even though a gradient style is used.
							Color basic = NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.ControlDark, 0.2f);
							table.SetColor(0, NColorHelper.InterpolateColors(basic, SystemColors.Highlight, 0.05f));
							table.SetColor(1, NColorHelper.InterpolateColors(basic, SystemColors.Highlight, 0.05f));
							table.SetColor(2, SystemColors.ControlText);
							table.SetColor(3, SystemColors.ControlLightLight);
							break;
						}
					}
					break;
				}
				case ColorScheme.Lake :
				{
			
					// Lake handles only states 0 and 1. For state 2, slots 0–3 keep whatever an
					// earlier call wrote.
					switch(state)
					{
						case 0 :
						{
							table.SetColor(0, Color.FromArgb(98, 194, 165));
							table.SetColor(1, Color.FromArgb(43, 105, 86));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
						case 1 :
						{
							table.SetColor(0, Color.FromArgb(172, 197, 231));
							table.SetColor(1, Color.FromArgb(126, 165, 221));
							table.SetColor(2, Color.FromArgb(0, 0, 0));
							table.SetColor(3, Color.FromArgb(255, 255, 255));
							break;
						}
					}
					break;
				}
			}
		}
		
		/// <summary>
		/// Writes a single page color into slot 0 and ignores the state argument. For LunaBlue the
		/// value (117,166,241) is the same one FillColorTable stores in slot 28.
		/// </summary>
		private void FillPageColors(int state, NColorTable table)
		{
			ColorScheme colorScheme = CurrentColorScheme;
			
			switch(colorScheme)
			{
				case ColorScheme.LunaBlue :
				{
					table.SetColor(0, Color.FromArgb(117, 166, 241));
					break;
				}
				case ColorScheme.LunaOlive :
				{
					table.SetColor(0, Color.FromArgb(176, 194, 140));
					break;
				}
				case ColorScheme.LunaSilver :
				{
					table.SetColor(0, Color.FromArgb(179, 178, 200));
					break;
				}
				case ColorScheme.Standard :
				{
					table.SetColor(0, SystemColors.ControlLightLight);
					break;
				}
				case ColorScheme.Lake :
				{
					table.SetColor(0, Color.FromArgb(207, 237, 228));
					break;
				}
			}
		}
		
		/// <summary>
		/// Writes the border gradient pair into slots 0 and 1 regardless of state. For LunaBlue
		/// these equal FillColorTable's slots 0–1, which GetBorderStyle reads as its two stops.
		/// </summary>
		private void FillBorderColors(int state, NColorTable table)
		{
			ColorScheme colorScheme = CurrentColorScheme;
			
			switch(colorScheme)
			{
				case ColorScheme.LunaBlue :
				{
					table.SetColor(0, Color.FromArgb(158, 190, 245));
					table.SetColor(1, Color.FromArgb(195, 218, 249));
					break;
				}
				case ColorScheme.LunaOlive :
				{
					table.SetColor(0, Color.FromArgb(217, 217, 167));
					table.SetColor(1, Color.FromArgb(242, 240, 228));
					break;
				}
				case ColorScheme.LunaSilver :
				{
					table.SetColor(0, Color.FromArgb(215, 215, 229));
					table.SetColor(1, Color.FromArgb(243, 243, 247));
					break;
				}
				case ColorScheme.Standard :
				{
					table.SetColor(0, NColorHelper.LightLight(SystemColors.ControlDark));
					table.SetColor(1, NColorHelper.LightLight(SystemColors.Control));
					break;
				}
				case ColorScheme.Lake :
				{
					table.SetColor(0, Color.FromArgb(137, 209, 188));
					table.SetColor(1, Color.FromArgb(220, 241, 235));
					break;
				}
			}
		}
		
		/// <summary>
		/// State numbering matches GetButtonStyle: 0 normal, 1 selected, 2 pressed, 3 checked, 4
		/// checked and pressed, 5 disabled. Slots 0–1 hold the gradient, slot 2 the border and slot
		/// 3 the text color. For LunaBlue the border value (0,0,128) is the one FillColorTable puts
		/// in slot 23.
		/// </summary>
		private void FillItemColors(int state, NColorTable table)
		{
			ColorScheme colorScheme = CurrentColorScheme;

			switch(colorScheme)
			{
				case ColorScheme.LunaBlue :
				{
					switch(state)
					{
						// Normal
						case 0 :
							// Normal and disabled write only the text slot, so slots 0–2 still
							// hold the colors from whatever state was filled before.
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Disabled
						case 5 :
							table.SetColor(3, Color.FromArgb(141, 141, 141));
							break;
						// Selected
						case 1 :
							table.SetColor(0, Color.FromArgb(255, 244, 204));
							table.SetColor(1, Color.FromArgb(255, 208, 145));
							table.SetColor(2, Color.FromArgb(0, 0, 128));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Pressed
						case 2 :
							table.SetColor(0, Color.FromArgb(254, 145, 78));
							table.SetColor(1, Color.FromArgb(255, 211, 142));
							table.SetColor(2, Color.FromArgb(0, 0, 128));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Checked
						case 3 :
							table.SetColor(0, Color.FromArgb(255, 213, 140));
							table.SetColor(1, Color.FromArgb(255, 173, 86));
							table.SetColor(2, Color.FromArgb(0, 0, 128));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Checked and Pressed
						case 4 :
							table.SetColor(0, Color.FromArgb(254, 145, 78));
							table.SetColor(1, Color.FromArgb(255, 211, 142));
							table.SetColor(2, Color.FromArgb(0, 0, 128));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
					}
					break;
				}
				case ColorScheme.LunaOlive :
				{
					switch(state)
					{
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// In LunaOlive, LunaSilver, Standard and Lake, disabled writes the same
						// black text as normal. Only LunaBlue greys it to (141,141,141).
						case 5 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 1 :
							table.SetColor(0, Color.FromArgb(255, 244, 204));
							table.SetColor(1, Color.FromArgb(255, 208, 145));
							table.SetColor(2, Color.FromArgb(63, 93, 56));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 2 :
							table.SetColor(0, Color.FromArgb(254, 145, 78));
							table.SetColor(1, Color.FromArgb(255, 211, 142));
							table.SetColor(2, Color.FromArgb(63, 93, 56));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 3 :
							table.SetColor(0, Color.FromArgb(255, 213, 140));
							table.SetColor(1, Color.FromArgb(255, 173, 86));
							table.SetColor(2, Color.FromArgb(63, 93, 56));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 4 :
							table.SetColor(0, Color.FromArgb(254, 145, 78));
							table.SetColor(1, Color.FromArgb(255, 211, 142));
							table.SetColor(2, Color.FromArgb(63, 93, 56));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;

					}
					break;
				}
				case ColorScheme.LunaSilver :
				{
					switch(state)
					{
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 5 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 1 :
							table.SetColor(0, Color.FromArgb(255, 244, 204));
							table.SetColor(1, Color.FromArgb(255, 208, 145));
							table.SetColor(2, Color.FromArgb(75, 75, 111));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 2 :
							table.SetColor(0, Color.FromArgb(254, 145, 78));
							table.SetColor(1, Color.FromArgb(255, 211, 142));
							table.SetColor(2, Color.FromArgb(75, 75, 111));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 3 :
							table.SetColor(0, Color.FromArgb(255, 213, 140));
							table.SetColor(1, Color.FromArgb(255, 173, 86));
							table.SetColor(2, Color.FromArgb(75, 75, 111));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 4 :
							table.SetColor(0, Color.FromArgb(254, 145, 78));
							table.SetColor(1, Color.FromArgb(255, 211, 142));
							table.SetColor(2, Color.FromArgb(75, 75, 111));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;

					}
					break;
				}
				case ColorScheme.Standard :
				{
					switch(state)
					{
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 5 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 1 :
							// Both gradient stops are the same blend, so a selected Standard item
							// is a flat tint. Pressed (state 2) uses a heavier 0.6 blend and
							// switches the text to HighlightText.
							table.SetColor(0, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.3f));
							table.SetColor(1, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.3f));
							table.SetColor(2, SystemColors.Highlight);
							table.SetColor(3, SystemColors.ControlText);
							break;
						case 2 :
							table.SetColor(0, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.6f));
							table.SetColor(1, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.6f));
							table.SetColor(2, SystemColors.Highlight);
							table.SetColor(3, SystemColors.HighlightText);
							break;
						case 3 :
							// Two interpolations in a row: first a light control tone is mixed,
							// then that result is tinted slightly toward Highlight. Both stops
							// again get the same value.
							table.SetColor(0, NColorHelper.InterpolateColors(NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Control, 0.3f), SystemColors.Highlight, 0.1f));
							table.SetColor(1, NColorHelper.InterpolateColors(NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Control, 0.3f), SystemColors.Highlight, 0.1f));
							table.SetColor(2, SystemColors.Highlight);
							table.SetColor(3, SystemColors.ControlText);
							break;
						case 4 :
							table.SetColor(0, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.6f));
							table.SetColor(1, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.6f));
							table.SetColor(2, SystemColors.Highlight);
							table.SetColor(3, SystemColors.HighlightText);
							break;

					}
					break;
				}
				case ColorScheme.Lake :
				{
					switch(state)
					{
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 5 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 1 :
							table.SetColor(0, Color.FromArgb(172, 197, 231));
							table.SetColor(1, Color.FromArgb(127, 165, 221));
							table.SetColor(2, Color.FromArgb(48, 120, 98));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 2 :
							table.SetColor(0, Color.FromArgb(111, 153, 217));
							table.SetColor(1, Color.FromArgb(156, 185, 230));
							table.SetColor(2, Color.FromArgb(48, 120, 98));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 3 :
							table.SetColor(0, Color.FromArgb(158, 187, 230));
							table.SetColor(1, Color.FromArgb(113, 155, 217));
							table.SetColor(2, Color.FromArgb(48, 120, 98));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						case 4 :
							table.SetColor(0,Color.FromArgb(111, 153, 217));
							table.SetColor(1, Color.FromArgb(156, 185, 230));
							table.SetColor(2, Color.FromArgb(48, 120, 98));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;

					}
					break;
				}
			}
		}

		/// <summary>
		/// Uses a smaller state set than FillItemColors: 0 normal, 1 selected, 3 checked and, only
		/// in LunaBlue, 4 disabled. It has no pressed case. Lake also has no checked case, so those
		/// states leave the table as it was.
		/// </summary>
		private void FillSubItemColors(int state, NColorTable table)
		{
			ColorScheme colorScheme = CurrentColorScheme;
			
			switch(colorScheme)
			{
				case ColorScheme.LunaBlue :
				{
					switch(state)
					{
						// Normal
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Disabled
						case 4 :
							table.SetColor(3, Color.FromArgb(141, 141, 141));
							break;
						// Selected
						case 1 :
							table.SetColor(0, Color.FromArgb(255, 244, 204));
							table.SetColor(1, Color.FromArgb(255, 208, 145));
							table.SetColor(2, Color.FromArgb(0, 0, 128));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Checked
						case 3 :
							// For LunaBlue the checked sub-item uses (227,239,255) to
							// (132,171,226) with border (0,45,150). These are the values
							// FillColorTable stores in slots 13, 14 and 27, the ones
							// GetButtonBottomStyle and GetButtonMiddleStyle read for state 3.
							table.SetColor(0, Color.FromArgb(227, 239, 255));
							table.SetColor(1, Color.FromArgb(132, 171, 226));
							table.SetColor(2, Color.FromArgb(0, 45, 150));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
					}
					break;
				}
				case ColorScheme.LunaOlive :
				{
					switch(state)
					{
						// Normal
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Selected
						case 1 :
							table.SetColor(0, Color.FromArgb(255, 244, 204));
							table.SetColor(1, Color.FromArgb(255, 208, 145));
							table.SetColor(2, Color.FromArgb(63, 93, 56));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Checked
						case 3 :
							table.SetColor(0, Color.FromArgb(236, 240, 213));
							table.SetColor(1, Color.FromArgb(186, 200, 149));
							table.SetColor(2, Color.FromArgb(117, 141, 94));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
					}
					break;
				}
				case ColorScheme.LunaSilver :
				{
					switch(state)
					{
						// Normal
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));;
							break;
						// Selected
						case 1 :
							table.SetColor(0, Color.FromArgb(255, 244, 204));
							table.SetColor(1, Color.FromArgb(255, 208, 145));
							table.SetColor(2, Color.FromArgb(75, 75, 111));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Checked
						case 3 :
							table.SetColor(0, Color.FromArgb(232, 233, 241));
							table.SetColor(1, Color.FromArgb(177, 176, 198));
							table.SetColor(2, Color.FromArgb(124, 124, 148));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
					}
					break;
				}
				case ColorScheme.Standard :
				{
					switch(state)
					{
						// Normal
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Selected
						case 1 :
							table.SetColor(0, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.3f));
							table.SetColor(1, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.Highlight, 0.3f));
							table.SetColor(2, SystemColors.Highlight);
							table.SetColor(3, SystemColors.ControlText);
							break;
						// Checked
						case 3 :
							table.SetColor(0, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.ControlDark, 0.1f));
							table.SetColor(1, NColorHelper.InterpolateColors(SystemColors.ControlLightLight, SystemColors.ControlDark, 0.15f));
							table.SetColor(2, SystemColors.ControlDark);
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
					}			
					break;
				}
				case ColorScheme.Lake :
				{
					switch(state)
					{
						// Normal
						case 0 :
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
						// Selected
						case 1 :
							table.SetColor(0, Color.FromArgb(172, 197, 231));
							table.SetColor(1, Color.FromArgb(127, 165, 221));
							table.SetColor(2, Color.FromArgb(48, 120, 98));
							table.SetColor(3, Color.FromArgb(0, 0, 0));
							break;
					}
					break;
				}
			}
		}

		/// <summary>
		/// Ignores the state and always builds a horizontal gradient from slot 2 to slot 3 on
		/// predefined shape 20. With the LunaBlue palette this runs from (221,236,254) to
		/// (129,169,226).
		/// </summary>
		internal NUIStyle GetBackgroundStyle(NColorTable table, int stateId)
		{
			NUIStyle style = new NUIStyle();
			
			// Background colors
			Color firstColor = table.GetColor(2);
			Color secondColor = table.GetColor(3);
			
			// Background style
			style.FillStyle = new NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant1, firstColor, secondColor);
			
			// Shape
			style.Shape = PredefinedShapes.GetShape(20);
			return style;		
		}
				
		/// <summary>
		/// Ignores the state and builds a horizontal gradient from slot 0 to slot 1 on predefined
		/// shape 0. With the LunaBlue palette that is (158,190,245) to (195,218,249).
		/// </summary>
		internal NUIStyle GetBorderStyle(NColorTable table, int stateId)
		{
			NUIStyle style = new NUIStyle();
			
			// Background colors
			Color firstColor = table.GetColor(0);
			Color secondColor = table.GetColor(1);
			
			// Background style
			style.FillStyle = new NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant1, firstColor, secondColor);
			
			// Shape
			style.Shape = PredefinedShapes.GetShape(0);
			return style;		
		}

		/// <summary>
		/// Maps each state to a gradient pair from the menu-item slots and a one-pixel stroke from
		/// slot 23. For example, state 3 under the LunaBlue palette gives a gradient from slot 9
		/// (255,213,140) to slot 10 (255,173,86), outlined in (0,0,128).
		/// </summary>
		internal NUIStyle GetButtonStyle(NColorTable table, int stateId)
		{
			NUIStyle style = new NUIStyle();
			
			Color firstColor = Color.Empty;
			Color secondColor = Color.Empty;
			Color strokeColor = Color.Empty;
			
			switch(stateId)
			{
				case 0  : // Normal
				case 5 : // Disabled
				{
					// Normal and disabled return a bare style with no fill, stroke or shape, so
					// nothing is drawn over the bar for an idle button.
					return style;
				}
				case 1 : // Selected
				{
					firstColor = table.GetColor(5);
					secondColor = table.GetColor(6);
					strokeColor = table.GetColor(23);
					
					break;
				}
				case 4 : // Checked and Pressed
				{
					firstColor = table.GetColor(11);
					secondColor = table.GetColor(12);
					strokeColor = table.GetColor(23);
					break;
				}
				case 3 : // Checked
				{
					firstColor = table.GetColor(9);
					secondColor = table.GetColor(10);
					strokeColor = table.GetColor(23);
					break;
				}
				case 2 : // Pressed
				{
					firstColor = table.GetColor(7);
					secondColor = table.GetColor(8);
					strokeColor = table.GetColor(23);
					break;
				}
			}
			
			// Background style
			style.FillStyle = new NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant1, firstColor, secondColor);
			// A stateId outside 0–5 reaches here with all three colors still Color.Empty, and
			// still gets a fill, a stroke and a shape.
			style.StrokeStyle = new NStrokeStyle(1, strokeColor);
			
			// Shape
			style.Shape = PredefinedShapes.GetShape(0);
			return style;		
		}
		
		/// <summary>
		/// Same layout as GetButtonStyle, but disabled is state 4 and there is no
		/// checked-and-pressed state. A stateId of 5 is not matched, so it gets a fill and stroke
		/// built from Color.Empty.
		/// </summary>
		internal NUIStyle GetButtonBottomStyle(NColorTable table, int stateId)
		{
			NUIStyle style = new NUIStyle();
			
			Color firstColor = Color.Empty;
			Color secondColor = Color.Empty;
			Color strokeColor = Color.Empty;
			
			switch(stateId)
			{
				case 0  : // Normal
				case 4 : // Disabled
				{
					return style;
				}
				case 1 : // Selected
				{
					firstColor = table.GetColor(5);
					secondColor = table.GetColor(6);
					strokeColor = table.GetColor(23);
					
					break;
				}
				case 2 : // Pressed
				{
					firstColor = table.GetColor(7);
					secondColor = table.GetColor(8);
					strokeColor = table.GetColor(23);
					break;
				}
				case 3 : // Checked
				{
					// Checked uses the super-tip pair in slots 13–14 and the menu border in slot
					// 27 instead of the checked pair 9–10 and stroke 23 that GetButtonStyle uses.
					firstColor = table.GetColor(13);
					secondColor = table.GetColor(14);
					strokeColor = table.GetColor(27);
					break;
				}
			}
			
			// Background style
			style.FillStyle = new NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant1, firstColor, secondColor);
			style.StrokeStyle = new NStrokeStyle(1, strokeColor);
			
			// Shape
			style.Shape = PredefinedShapes.GetShape(0);
			return style;		
		}
		
		/// <summary>
		/// Follows GetButtonStyle's state numbering and adds state 6. Unlike the other button
		/// builders, it draws on a fresh NUIRectangleShape rather than a predefined shape, so it
		/// can drop an edge.
		/// </summary>
		internal NUIStyle GetButtonTopStyle(NColorTable table, int stateId)
		{
			NUIStyle style = new NUIStyle();
			
			Color firstColor = Color.Empty;
			Color secondColor = Color.Empty;
			Color strokeColor = Color.Empty;

			bool cutShape = false;

			switch(stateId)
			{
				case 0  : // Normal
				case 5 : // Disabled
				{
					return style;
				}
				case 1 : // Selected
				{
					firstColor = table.GetColor(5);
					secondColor = table.GetColor(6);
					strokeColor = table.GetColor(23);
					
					break;
				}
				case 4 : // Checked and Pressed
				{
					firstColor = table.GetColor(11);
					secondColor = table.GetColor(12);
					strokeColor = table.GetColor(23);
					break;
				}
				case 3 : // Checked
				{
					firstColor = table.GetColor(9);
					secondColor = table.GetColor(10);
					strokeColor = table.GetColor(23);
					break;
				}
				case 2 : // Pressed
				{
					firstColor = table.GetColor(7);
					secondColor = table.GetColor(8);
					strokeColor = table.GetColor(23);
					break;
				}
				// State 6 takes the super-tip colors and marks the shape to be cut, so the top
				// piece can sit flush on a part below it without drawing a border line between
				// them.
				case 6 :
				{
					firstColor = table.GetColor(13);
					secondColor = table.GetColor(14);
					strokeColor = table.GetColor(27);
					cutShape = true;
					break;
				}
			}
			
			// Background style
			style.FillStyle = new NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant1, firstColor, secondColor);
			style.StrokeStyle = new NStrokeStyle(1, strokeColor);

			NUIRectangleShape rectangleShape = new NUIRectangleShape();

			// Bitwise AND with the complement clears only the Bottom flag. If the shape starts
			// with all four edges set, Left, Top and Right remain.
			if(cutShape)
				rectangleShape.m_Edges = rectangleShape.m_Edges & ~Edges.Bottom;

			// Shape
			style.Shape = rectangleShape;
			return style;		
		}
		
		/// <summary>
		/// Uses the Bottom builder's numbering (4 is disabled, 3 checked with colors 13/14/27). The
		/// only difference is the shape, which always loses its left edge.
		/// </summary>
		internal NUIStyle GetButtonMiddleStyle(NColorTable table, int stateId)
		{
			NUIStyle style = new NUIStyle();
			
			Color firstColor = Color.Empty;
			Color secondColor = Color.Empty;
			Color strokeColor = Color.Empty;
			
			switch(stateId)
			{
				case 0  : // Normal
				case 4 : // Disabled
				{
					return style;
				}
				case 1 : // Selected
				{
					firstColor = table.GetColor(5);
					secondColor = table.GetColor(6);
					strokeColor = table.GetColor(23);
					
					break;
				}
				case 2 : // Pressed
				{
					firstColor = table.GetColor(7);
					secondColor = table.GetColor(8);
					strokeColor = table.GetColor(23);
					break;
				}
				case 3 : // Checked
				{
					firstColor = table.GetColor(13);
					secondColor = table.GetColor(14);
					strokeColor = table.GetColor(27);
					break;
				}
			}
			
			// Background style
			style.FillStyle = new NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant1, firstColor, secondColor);
			style.StrokeStyle = new NStrokeStyle(1, strokeColor);

			NUIRectangleShape rectangleShape = new NUIRectangleShape();

			// Applied for every drawn state, so a middle piece never draws a left border and can
			// join the piece beside it without a double line.
			rectangleShape.m_Edges = rectangleShape.m_Edges & ~Edges.Left;			

			// Shape
			style.Shape = rectangleShape;
			return style;		
		}

		/// <summary>
		/// Normal, highlight and pressed read the gradient pairs 29–30, 31–32 and 33–34. No stroke
		/// is set. Under the LunaBlue palette the normal state runs from (117,166,241) to
		/// (0,53,145). Any other stateId gets both colors as Color.Empty.
		/// </summary>
		internal NUIStyle GetButtonSideStyle(NColorTable table, int stateId, bool vertical)
		{
			NUIStyle style = new NUIStyle();
			
			Color firstColor = Color.Empty;
			Color secondColor = Color.Empty;

			switch(stateId)
			{
				case 0 : // Normal
				{
					firstColor = table.GetColor(29);
					secondColor = table.GetColor(30);
					break;
				}
				case 1 : // Highlight
				{
					firstColor = table.GetColor(31);
					secondColor = table.GetColor(32);
					break;
				}
				case 2 : // Pressed
				{
					firstColor = table.GetColor(33);
					secondColor = table.GetColor(34);
					break;
				}
			}

			// The one flag sets both the gradient direction and the arrow shape's orientation, so
			// fill and shape always turn together.
			GradientStyle gradientStyle = (vertical == true) ? GradientStyle.Vertical : GradientStyle.Horizontal;
			Orientation orientation = (vertical == true) ? Orientation.Vertical : Orientation.Horizontal;

			// Background style
			style.FillStyle = new NGradientFillStyle(gradientStyle, GradientVariant.Variant1, firstColor, secondColor);
			
			// Shape
			style.Shape = new NUIArrowLeftShape(orientation);
			return style;		
		}

		/// <summary>
		/// Returns a new style with no fill, stroke or shape, which GetUIStyle uses for the center,
		/// empty and fill parts.
		/// </summary>
		internal NUIStyle GetEmptyStyle()
		{
			// No style, the background of the ButtonBar is used
			return new NUIStyle();
		}
		#endregion
	}
}
