using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Draws the items of an NColorListBox: the colour the item holds as a swatch in the image
	/// column, then the item as the list draws it.
	/// </summary>
	internal class NColorListBoxRenderer : NListBoxRenderer
	{
		internal NColorListBoxRenderer(NListBox list) : base(list)
		{
		}

		public override void DrawImage(Graphics g, NListBoxItem item)
		{
			NColorListRenderHelper.DrawSwatch(g, item, m_ImageRect, m_List.Enabled);
		}
	}

	/// <summary>
	/// Draws the items of the drop-down list of an NColorComboBox, and its selected item, with a
	/// colour swatch.
	/// </summary>
	internal class NColorComboBoxRenderer : NComboBoxRenderer
	{
		internal NColorComboBoxRenderer(NComboBoxList list) : base(list)
		{
		}

		public override void DrawImage(Graphics g, NListBoxItem item)
		{
			NColorListRenderHelper.DrawSwatch(g, item, m_ImageRect, m_List.Enabled);
		}
	}

	internal sealed class NColorListRenderHelper
	{
		private NColorListRenderHelper()
		{
		}

		/// <summary>
		/// Fills the rectangle with the item's colour (its value) and frames it; items that hold
		/// no colour get no swatch.
		/// </summary>
		internal static void DrawSwatch(Graphics g, NListBoxItem item, Rectangle r, bool enabled)
		{
			if (!(item.Tag is Color) || r.Width <= 0 || r.Height <= 0)
				return;

			Color color = (Color)item.Tag;
			if (!enabled)
			{
				int gray = (int)(color.R * 0.3 + color.G * 0.59 + color.B * 0.11);
				color = Color.FromArgb(color.A, gray, gray, gray);
			}

			using (SolidBrush brush = new SolidBrush(color))
				g.FillRectangle(brush, r);
			g.DrawRectangle(enabled ? SystemPens.ControlText : SystemPens.GrayText, r.X, r.Y, r.Width - 1, r.Height - 1);
		}
	}

	/// <summary>The drop-down list of an NColorComboBox.</summary>
	internal class ColorComboBoxList : NComboBoxList
	{
		internal ColorComboBoxList(NComboBox parent) : base(parent)
		{
		}

		protected override NListBoxRenderer CreateRendererCore()
		{
			return new NColorComboBoxRenderer(this);
		}
	}

	/// <summary>The drop-down list of an NFontComboBox.</summary>
	internal class FontComboBoxList : NComboBoxList
	{
		internal FontComboBoxList(NComboBox parent) : base(parent)
		{
		}

		protected override NListBoxRenderer CreateRendererCore()
		{
			return new NFontComboBoxRenderer(this);
		}
	}

	/// <summary>
	/// Draws the list of an NComboBoxDropDownList (a combo without an edit portion) the way the
	/// combo's drop-down list is drawn.
	/// </summary>
	internal class NComboBoxDropDownListRenderer : NComboBoxRenderer
	{
		internal NComboBoxDropDownListRenderer(NComboBoxList list) : base(list)
		{
		}
	}
}
