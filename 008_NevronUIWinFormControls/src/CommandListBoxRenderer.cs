/*
 * Draws command items in a list box. After the default drawing, an item holding a combo box
 * command has its hosted combo box painted into the right part of the row. An item whose command
 * has child commands gets a right arrow with a separator line.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	internal class CommandListBoxRenderer : NListBoxRenderer
	{
		internal CommandListBoxRenderer (ListBoxHost list)
			: base (list)
		{
		}

		public override void DrawItem(Graphics g, NListBoxItem item)
		{
			//call the default drawing
			base.DrawItem (g, item);

			NCommand command = item.m_Object as NCommand;
			if (command == null)
				return;

			if (command is NComboBoxCommand)
			{             
				this.DrawComboBoxCommand (g, item, command as NComboBoxCommand);
				return;
			}

			if (command.m_Commands.Count > 0)
				this.DrawCommandArrow (g, item, command);
		}
		internal void DrawCommandArrow(Graphics g, NListBoxItem item, NCommand comm)
		{
			Rectangle rItemBounds = item.m_Bounds;
			NListBox pList = this.m_Parent as NListBox;

			// The arrow box is 6 by 12 pixels, 12 pixels in from the item's right edge and centred
			// vertically, so a 20-pixel row puts its top at Top + 4.
			Rectangle ra = new Rectangle(
				rItemBounds.Right - 12, 
				rItemBounds.Top + ((rItemBounds.Height - 12) / 2), 
				6,
				12);

			this.DrawArrow(g, ra, Direction.Right);

			m_Pen.Color = item.Selected ? m_Palette.m_ColorTable.m_HyperlinkColorHighlighted.Color : m_Palette.m_ColorTable.m_HyperlinkColor.Color;			

			if (!pList.Enabled)
				m_Pen.Color = SystemColors.GrayText;

			g.DrawLine(m_Pen, 
				ra.Left - 7,
				rItemBounds.Top + 1,
				ra.Left - 7,
				rItemBounds.Bottom - 2);
		}
		internal void DrawComboBoxCommand(Graphics g, NListBoxItem item, NComboBoxCommand comm)
		{	
			Rectangle rItemBounds = item.m_Bounds;
			NListBox pList = this.m_Parent as NListBox;

			int nItemHeight = pList.ItemHeight + 6;

			NComboBox pCB = comm.HostedControl;
		
			//set the colors of the combobox
			pCB.m_List.m_Renderer.m_Palette.Copy (this.m_Palette);
			pCB.m_List.m_Renderer.Update ();

			pCB.m_bCostumeDraw = true;


			//calculate the part of the item where the combobox is gonna be painted
			Size sz = NUIRenderer.MeasureText(g, comm.m_Properties.m_sText, m_Parent.Font, m_StringFormat);

			sz.Width += nItemHeight + 8;
			// Caption width plus item height plus 8 is capped to leave at least 50 pixels for the
			// combo; in a 150-pixel row the caption part is at most 100.
			sz.Width = Math.Min(sz.Width, rItemBounds.Width - 50);

			Rectangle rc = new Rectangle(
				rItemBounds.Left+sz.Width+1,
				rItemBounds.Top,
				rItemBounds.Width - sz.Width -  2,
				rItemBounds.Height - 1);

			// The combo's state and palette scheme are saved here and restored after painting, so
			// the shared control is left as it was.
			InteractiveState state = pCB.m_State;

			if(item.Selected && pList.ContainsFocus)
				pCB.m_State = InteractiveState.Hovered;
			else
				pCB.m_State = InteractiveState.Default;

			NPalette pbackPalette = pCB.Palette;

			ColorScheme sch = pbackPalette.m_Scheme;

			if (pbackPalette.IsWindowsClassicThemeEnabled)
				pbackPalette.m_Scheme = ColorScheme.Standard;

				
			//paint the combo
			pCB.PaintControl(g, rc, pList.Enabled);
			pbackPalette.m_Scheme = sch;
			pCB.m_State = state;
		}
	}
}
