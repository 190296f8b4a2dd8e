using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents the renderer for the NFontListBox class.
	/// </summary>
	public class NFontListBoxRenderer : NListBoxRenderer
	{
		#region Constructors

		// NFontListBoxRenderer
		public NFontListBoxRenderer(NListBox list ) : base(list)
		{		
		}

		#endregion


		#region Methods

		// DRAW ITEM
		public override void DrawItem(Graphics g, NListBoxItem item)
		{
			if(m_List == null) return;

			// skip if invisible
			Rectangle r = item.m_Bounds;
			// A zero or negative width marks an item that is not shown.
			if(r.Width <= 0) return;

			// verify that this is NFontListBoxItem
			NFontListBoxItem fontItem = item as NFontListBoxItem;
			if(fontItem == null)
			{
				// Items that are not font items fall back to the base list rendering.
				base.DrawItem(g, item);
				return;
			}

			// set flag to use the column on the left
			m_bUseColumnOnLeft = true;
			// The flag must be set before UpdateRects, which computes the text, fill, focus and
			// image rectangles used below.
			UpdateRects(g, item);

			// check whether to draw disabled item
			if(!m_List.Enabled)
			{
				DrawItemDisabled(g, item);
				return;
			}
					
			if(item.m_bHot)
			{
				// draw the hover fill
				FillHover(g, m_FillRect, 90);
				// m_Brush.Color also carries the text and focus colour chosen for the item state.
				m_Brush.Color = m_Palette.m_ColorTable.m_menuBorderMajor.Color;
			}
			else
			{
				if(m_List.m_ColumnOnLeft)
				{
					DrawColumn(g, item);
				}

				m_Brush.Color = m_Palette.m_ColorTable.m_frontRound.Color;
				g.FillRectangle(m_Brush, m_TextRect);

				m_Brush.Color = m_Palette.m_ColorTable.m_menuText.Color;
			}

			// modify text rectangle
			m_TextRect.X += 5;
			m_TextRect.Width -= 4;

			// draw the item text
			DrawItemText(g, fontItem, m_Brush.Color);

			// draw the focus rect
			if(item.m_bFocused && m_List.m_bDrawFocusRect)
			{
				DrawFocusRect(g, m_FocusRect, m_Brush.Color);
			}

			// draw the image if valid
			if(fontItem.m_Info.m_bValid)
			{
				// A check image is shown only for fonts whose info is marked valid.
				g.DrawImage(NUIManager.m_InternalImages.Images[0], m_ImageRect);
			}

			// check whether to draw check box 
			if(m_List.m_CheckBoxes)
			{
				DrawCheckMark(g, item);
			}

			// draw the item rectangle
			if(!m_List.ShouldDrawItemRect(item)) return;
			
			m_FillRect.Width -= 1;
			m_FillRect.Height -= 1;
			
			m_Pen.Color = m_Palette.m_ColorTable.m_menuFrame.Color;
			g.DrawRectangle(m_Pen, m_FillRect);

			// The inner white highlight frame is skipped for the opaque blend and the
			// WindowsDefault scheme.
			if(m_Palette.BlendStyle == BlendStyle.Opaque) return;
			if(m_Palette.m_Scheme == ColorScheme.WindowsDefault) return;
		
			m_Pen.Color = Color.White;
			m_FillRect.Inflate(-1, -1);
			g.DrawRectangle(m_Pen, m_FillRect);
		}
		
		// DRAW IMAGE
		public override void DrawImage(Graphics g, NListBoxItem item)
		{
		}

		// DRAW ITEM TEXT
		internal void DrawItemText(Graphics g, NFontListBoxItem item, Color color)
		{
			// The sample text is shifted right by the item's offset so it sits after the name.
			Rectangle r = new Rectangle(m_TextRect.Left + item.m_nMaxNameSize, m_TextRect.Top, m_TextRect.Width, m_TextRect.Height);

			Font font;
			
			switch(item.m_Style)
			{
				case FontDisplayStyle.Name:
		
					// The Name style uses the list font.
					NTextRenderer.DrawText(g, m_List.Font, 
						m_TextRect, item.m_sText, color, NListBoxRenderer.DrawTextFlags);

					break;

				case FontDisplayStyle.NameInFont:
										
					// A font is created and disposed for every item drawn.
					font = item.m_Info.CreateFont();
					NTextRenderer.DrawText(g, font, 
						m_TextRect, item.m_sText, color, NListBoxRenderer.DrawTextFlags);
					font.Dispose();

					break;

				case FontDisplayStyle.NameAndSample:

					NTextRenderer.DrawText(g, m_List.Font, 
						m_TextRect, item.m_sText, color, NListBoxRenderer.DrawTextFlags);

					font = item.m_Info.CreateFont();
					NTextRenderer.DrawText(g, font, 
						r, m_sample, color, NListBoxRenderer.DrawTextFlags);
					font.Dispose();

					break;
			}
		}
		#endregion


		#region Fields

		/// <summary>
		/// This static text is shared by every instance and is drawn in each item's own font.
		/// </summary>
		internal static string m_sample = "Sample Text";
		#endregion
	}
}
