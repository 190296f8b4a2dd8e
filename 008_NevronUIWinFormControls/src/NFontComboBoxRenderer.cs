/*
 * Renders the items of a font combo box. Each font item shows its name, a sample of the font, or
 * both, plus a marker image for TrueType fonts. Items that are not NFontListBoxItem fall back to
 * the list-box drawing of the base class. It uses the same scratch rectangles as NListBoxRenderer,
 * filled by UpdateRects, and always reserves the left column so the marker has a slot.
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
	public class NFontComboBoxRenderer : NComboBoxRenderer
	{
		public NFontComboBoxRenderer(NComboBoxList list) : base(list)
		{
		}

		public override void DrawItem(Graphics g, NListBoxItem item)
		{
			//----- Check for needed objects
			if( m_List == null )
				return;

			//----- Check visibility
			Rectangle r = item.m_Bounds;
			// Unlike the base DrawItem, the zero-width check runs before layout and before the
			// disabled path.
			if(r.Width <= 0)
				return;

			//----- Cast font item
			NFontListBoxItem fontItem = item as NFontListBoxItem; 
			if (fontItem == null)
			{
				base.DrawItem (g, item);
				return ;
			}


			//----- Update Rects
			m_bUseColumnOnLeft = true;
			UpdateRects(g, item);

			//----- Check for disabled visual
			if (!m_List.Enabled)
			{
				DrawItemDisabled(g, item);
				return;
			}

			//----- Draw background
			if(item.m_bHot)
			{
				FillHover(g, m_FillRect, 90);
				m_Brush.Color = m_Palette.m_ColorTable.ButtonHoverForeText.Color;
			}
			else
			{
				if (m_List.ColumnOnLeft)
					DrawColumn (g, item);
				m_Brush.Color = m_Palette.m_ColorTable.MenuBack.Color; 
				g.FillRectangle(m_Brush, m_TextRect); 
				m_Brush.Color = m_Palette.m_ColorTable.m_MenuText.Color;
			}

			//----- Draw through font
			m_TextRect.X += 5; 
			m_TextRect.Width -= 4;
			DrawItemText(g, fontItem, m_Brush.Color);

			//----- Draw focus rect
			if (item.m_bFocused && m_List.DrawFocusRect)
                DrawFocusRect (g, m_FocusRect, m_Brush.Color);

			//----- Draw image
			if (fontItem.m_Info.IsTruetypeFont)
				g.DrawImage (NUIManager.m_InternalImages.Images[0], m_ImageRect); 

			//----- Check for check mark drawing
			if (m_List.CheckBoxes)
				DrawCheckMark (g, item);

			//----- Check for border drawing
			if (!m_List.ShouldDrawItemRect (item))
				return;

			m_FillRect.Width -= 1;
			m_FillRect.Height -= 1;
			m_Pen.Color = m_Palette.m_ColorTable.MenuBorder.Color;
			g.DrawRectangle(m_Pen, m_FillRect);

			if (m_Palette.BlendStyle == BlendStyle.WinDef || m_Palette.m_Scheme == ColorScheme.WindowsDefault)
				return;

			m_Pen.Color = Color.White;
			m_FillRect.Inflate(-1, -1);
			g.DrawRectangle(m_Pen, m_FillRect);
		}

		/// <summary>
		/// Left empty so that base drawing paths, including DrawItemDisabled, paint no list image.
		/// </summary>
		public override void DrawImage(Graphics g, NListBoxItem item)
		{
		}

		internal void DrawItemText (Graphics g, NFontListBoxItem item, Color col)
		{
			// The sample starts m_nMaxNameSize pixels past the name's left edge, so samples form a
			// column.
			Rectangle rSample = new Rectangle(m_TextRect.Left + item.m_nMaxNameSize, m_TextRect.Top, m_TextRect.Width, m_TextRect.Height);
			Font fSample;
			switch(item.m_Style)
			{
				// Any style not listed draws no text at all.
				default:
					break;
				case FontDisplayStyle.Name :
					NTextRenderer.DrawText(g, m_List.Font, m_TextRect, item.m_sText, col, DrawTextFlags);
					break;
				case FontDisplayStyle.NameInFont :
					// A font is created for each draw and disposed right after.
					fSample = item.m_Info.CreateFont(); 
					NTextRenderer.DrawText(g, fSample, m_TextRect, item.m_sText, col, DrawTextFlags);
					fSample.Dispose(); 
					break;
				case FontDisplayStyle.NameAndSample :
					NTextRenderer.DrawText(g, m_List.Font, m_TextRect, item.m_sText, col, DrawTextFlags);
					fSample = item.m_Info.CreateFont(); 
					NTextRenderer.DrawText(g, fSample, rSample, NFontListBoxRenderer.m_sample, col, DrawTextFlags);
					fSample.Dispose(); 
					break;

			}
		}
	}


	
}
