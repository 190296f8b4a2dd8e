/*
 * Lays out and paints list-box items. UpdateRects derives the check, left-column, image, fill,
 * text and focus rectangles from an item's bounds and stores them in fields. DrawItem or
 * DrawItemDisabled then paints from those fields, shifting the text rectangle as it goes. Because
 * the rectangles are per-item scratch state, layout must run before each item is drawn. Subclasses
 * override single steps such as DrawImage or DrawColumn.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.Diagnostics;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	public class NListBoxRenderer : NControlRenderer
	{
		#region Construction

		/// <summary>
		/// The StringFormat serves only the disabled path. Text sits left-aligned and vertically
		/// centred, is trimmed by character, and has its '&amp;' hotkey prefix hidden.
		/// </summary>
		public NListBoxRenderer(NListBox list) : base(list)
		{
			// ----- Init string format
			m_StringFormat.Alignment = StringAlignment.Near; 
			m_StringFormat.LineAlignment = StringAlignment.Center;
			m_StringFormat.Trimming = StringTrimming.Character;
			m_StringFormat.HotkeyPrefix = HotkeyPrefix.Hide;

			// ----- Init members
			m_List = list; 
		}
		#endregion

		#region Updating

		public override void Update()
		{
			base.Update (); 
			// After the base update, the list background is set to the menu background so it
			// matches the item fills.
			m_Parent.BackColor = m_Palette.m_ColorTable.MenuBack.Color;
		}

		#endregion

		#region Drawing
		/// <summary>
		/// Layout reserves the left column when ColumnOnLeft is set or a ColumnLeftRenderer exists.
		/// DrawColumn itself paints only for ColumnOnLeft.
		/// </summary>
		public virtual void DrawItem(Graphics g, NListBoxItem item)
		{
			// ----- Check for needed objects
			if (m_List == null)
				return ;

			// ----- Check for column drawing
			m_bUseColumnOnLeft = m_List.ColumnOnLeft;
			
			if (!m_bUseColumnOnLeft)
				m_bUseColumnOnLeft = m_List.ColumnLeftRenderer != null;
			
			// ----- Update Rects
			UpdateRects(g, item);

			// ----- Check for disabled visual
			if (!m_List.Enabled)
			{
				DrawItemDisabled(g, item);
				return;
			}

			// ----- Check visibility
			Rectangle r = item.m_Bounds;
			if (r.Width <= 0)
				return;

			// ----- Draw background
			if (item.m_bHot)
			{
				// A hot item gets the hover fill across the whole fill rectangle. Other items
				// paint the column and a plain background behind the text.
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

			// ----- Draw text
			m_TextRect.X += 5; 
			m_TextRect.Width -= 4;

			NTextRenderer.DrawText(g, m_List.Font, m_TextRect, item.Text, m_Brush.Color, DrawTextFlags);
			
			// ----- Draw focus rect
			if (item.m_bFocused && m_List.DrawFocusRect)
				DrawFocusRect (g, m_FocusRect, m_Brush.Color);

			// ----- Draw image
			DrawImage (g, item);

			// ----- Check for check mark drawing
			if (m_List.CheckBoxes)
				DrawCheckMark (g, item);

			// ----- Check for border drawing
			if (!m_List.ShouldDrawItemRect (item))
				return;

			m_FillRect.Width -= 1;
			m_FillRect.Height -= 1;
			m_Pen.Color = m_Palette.m_ColorTable.MenuBorder.Color;
			g.DrawRectangle(m_Pen, m_FillRect);

			// The white inner ring is drawn only for blended, non-Windows-default looks.
			if (m_Palette.BlendStyle == BlendStyle.WinDef || m_Palette.m_Scheme == ColorScheme.WindowsDefault)
				return;

			m_Pen.Color = Color.White;
			m_FillRect.Inflate(-1, -1);
			g.DrawRectangle(m_Pen, m_FillRect);
		}

		public virtual void DrawItemDisabled(Graphics g, NListBoxItem item)
		{
			// ----- Check visibility
			Rectangle r = item.m_Bounds;
			if (r.Width <= 0)
				return;

			// A disabled item gets a grayed fill and grayed text, indented by 3 instead of 5 and
			// drawn with GDI+ DrawString using m_StringFormat.
			m_Brush.Color = m_Palette.m_ColorTable.m_Control.GetGrayed(-30);
			g.FillRectangle(m_Brush, m_FillRect); 
			m_Brush.Color = m_Palette.m_ColorTable.m_MenuText.GetGrayed(-60);
			m_TextRect.X += 3; m_TextRect.Width -= 4;
			g.DrawString(item.Text, m_List.Font, m_Brush, m_TextRect, m_StringFormat);
			DrawImage (g, item);
			if (m_List.CheckBoxes)
				DrawCheckMark (g, item);
		}

		public virtual void DrawImage(Graphics g, NListBoxItem item)
		{
			Image img = m_List.GetImage(item);
			if(img == null)
				return;
			NUIRenderer.DrawImage(g, img, m_ImageRect, !m_List.Enabled, false);
		}

		public virtual void DrawColumn(Graphics g, NListBoxItem item)
		{
			// ----- Check for column drawing
			if (!m_List.ColumnOnLeft)
				return;
			Rectangle r = m_LeftRect; 
			if (r.Width == 0 || r.Height == 0)
				return;
			if (!m_Parent.Enabled)
			{
				// Fills with whatever colour m_Brush already holds, then clears the text area with
				// the parent's background.
				g.FillRectangle(m_Brush, r); 
				m_Brush.Color = m_Parent.BackColor; 
				g.FillRectangle(m_Brush, m_TextRect); 
				return;
			}
			// The brush rectangle is one pixel wider on each side than the area it fills, so the
			// horizontal gradient does not wrap at the edges.
			r.Inflate(1, 0);
			LinearGradientBrush brush = new LinearGradientBrush(r, m_Palette.m_ColorTable.SelectedItemBegin.Color, m_Palette.m_ColorTable.SelectedItemEnd.Color, 0f);  
			brush.Blend = m_Blend; 
			g.FillRectangle(brush, m_LeftRect); 
			brush.Dispose(); 
		}

		protected virtual void DrawCheckMark(Graphics g, NListBoxItem item)
		{
			Rectangle r = m_CheckRect; 
			bool bEnabled = m_List.Enabled; 
			ButtonState flags = ButtonState.Normal; 
			if (!bEnabled)
				flags |= ButtonState.Inactive;
			if (item.m_bChecked)
				flags |= ButtonState.Checked;

			// The 14x14 check rectangle is shrunk to 13x13 before drawing.
			r.Width -= 1; r.Height -= 1; 
			if (m_List.MarkStyle == ListMarkStyle.CheckBox)
				NUIRenderer.DrawCheckBox(g, m_Palette, r, flags, false);
			else
				NUIRenderer.DrawRadioButton(g, m_Palette, r, flags, false);
		}

		#endregion

		#region Updating
		/// <summary>
		/// Example: ItemHeight 20, column and checkboxes on, bounds (0,0,200,20), image 16x16. Then
		/// the check rectangle is (2,3,14,14), the left column (18,0,26,20), the image
		/// (23,2,16,16), the fill (18,0,182,20) and the text (44,0,152,20).
		/// </summary>
		protected internal virtual void UpdateRects(Graphics g, NListBoxItem item)
		{
			Rectangle r = item.m_Bounds;
			int iHeight = m_List.ItemHeight, iLeftWidth = m_bUseColumnOnLeft ? iHeight + 6 : 0, iCheckWidth = 0;
			// Without checkboxes the check rectangle lands 7 pixels left of the item, but it is
			// drawn only when CheckBoxes is on.
			if (m_List.CheckBoxes)
				iCheckWidth += 18;
			// ----- Calc Check Rect
			m_CheckRect = new Rectangle
				(
				r.Left + (iCheckWidth - 14) / 2,
				r.Top + (r.Height - 14) / 2,
				14,
				14
				);

			// ----- Calc Left Rect
			m_LeftRect = new Rectangle
				(
				r.Left + iCheckWidth, 
				r.Top, 
				iLeftWidth, 
				r.Height
				);

			// ----- Calc Image Rect
			Size imageSize = item.ImageSize == Size.Empty ? m_List.ImageSize : item.ImageSize; 
			// Only the image height is clamped, to ItemHeight-4. The width is kept as given.
			imageSize.Height = Math.Min(iHeight - 4, imageSize.Height);
			m_ImageRect = new Rectangle 
				(
				m_LeftRect.Left + (m_LeftRect.Width - imageSize.Width) / 2, 
				r.Top + (r.Height - imageSize.Height) / 2, 
				imageSize.Width, 
				imageSize.Height
				);

			// ----- Calc Fill Rect
			m_FillRect = new Rectangle 
				(
				r.Left + iCheckWidth, 
				r.Top, 
				r.Width - iCheckWidth, 
				r.Height
				);
         
			// With no Graphics, text measurement and the focus rectangle are skipped, so both keep
			// their previous values.
			if (g != null)
				m_TextSize = NTextRenderer.MeasureText(g, item.m_Bounds, item.Text, m_List.Font, DrawTextFlags);

			// ----- calculate text rect
			int iw = m_LeftRect.Right - r.Left; 
			m_TextRect = new Rectangle 
				(
				m_LeftRect.Right, 
				r.Top, 
				r.Width - iw - 4,
				r.Height
				);
			// ----- Check for Focus Rect
			if (!m_List.DrawFocusRect || g == null)
				return;
			Size sz = m_TextSize;
			// Starts at Left+5 to match the indent DrawItem applies to the text.
			m_FocusRect = new Rectangle 
				(
				m_TextRect.Left + 5, 
				r.Top + (r.Height - sz.Height) / 2, 
				sz.Width + 2, 
				sz.Height - 1
				);
		}

		#endregion

		#region Fields
		protected internal NListBox m_List;
		protected internal Rectangle m_LeftRect;
		protected internal Rectangle m_FillRect;
		protected internal Rectangle m_CheckRect;
		protected internal Rectangle m_ImageRect;
		protected internal Rectangle m_TextRect;
		protected internal Rectangle m_FocusRect;
		protected internal Size m_TextSize;
		protected internal bool m_bUseColumnOnLeft;

		/// <summary>
		/// Shared by measuring and drawing: one line, vertically centred, tabs expanded, and an
		/// ellipsis when the text is cut off.
		/// </summary>
		internal static int DrawTextFlags = (int)(TextFormatFlags.EndEllipsis | TextFormatFlags.ExpandTabs | TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter);
		#endregion
	}
}
