using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// An Outlook-style navigation pane: the selected band fills the pane above a strip that holds
	/// one button row per band; a band whose button is hidden has no row.
	/// </summary>
	[ToolboxItem(true), Designer(typeof(NNavigationPaneDesigner))]
	public class NNavigationPane : Control
	{
		public NNavigationPane()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.DoubleBuffer | ControlStyles.ResizeRedraw, true);

			m_Renderer = new NNavigationPaneRenderer(this);
			m_ItemsFont = Font;
			m_iItemHeight = 32;

			m_Strip = new Panel();
			m_Strip.Paint += new PaintEventHandler(OnStripPaint);
			m_Strip.MouseUp += new MouseEventHandler(OnStripMouseUp);
			Controls.Add(m_Strip);
		}

		#region Layout

		/// <summary>
		/// The bands whose button is shown, in their order among the controls.
		/// </summary>
		internal NNavigationPaneBand[] GetShownBands()
		{
			System.Collections.Generic.List<NNavigationPaneBand> bands = new System.Collections.Generic.List<NNavigationPaneBand>();
			foreach (Control c in Controls)
			{
				NNavigationPaneBand band = c as NNavigationPaneBand;
				if (band != null && band.m_ButtonItem.Visible)
					bands.Add(band);
			}
			return bands.ToArray();
		}

		/// <summary>
		/// Shows the given band above the strip and hides the others.
		/// </summary>
		internal void SelectBand(NNavigationPaneBand band)
		{
			m_SelectedBand = band;
			PerformLayout();
			m_Strip.Invalidate();
		}

		protected override void OnLayout(LayoutEventArgs levent)
		{
			base.OnLayout(levent);

			NNavigationPaneBand[] bands = GetShownBands();
			if (m_SelectedBand != null && Array.IndexOf(bands, m_SelectedBand) < 0)
				m_SelectedBand = null;
			if (m_SelectedBand == null && bands.Length > 0)
				m_SelectedBand = bands[0];

			Rectangle r = ClientRectangle;
			r.Inflate(-1, -1);
			int stripHeight = Math.Min(r.Height, bands.Length * m_iItemHeight);
			m_Strip.SetBounds(r.Left, r.Bottom - stripHeight, r.Width, stripHeight);

			foreach (Control c in Controls)
			{
				NNavigationPaneBand band = c as NNavigationPaneBand;
				if (band == null)
					continue;
				band.Visible = band == m_SelectedBand;
				if (band.Visible)
					band.SetBounds(r.Left, r.Top, r.Width, r.Height - stripHeight);
			}
		}

		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);
			PerformLayout();
		}

		#endregion

		#region Painting

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			m_Renderer.DrawParentBorder(e.Graphics);
		}

		private void OnStripPaint(object sender, PaintEventArgs e)
		{
			NNavigationPaneBand[] bands = GetShownBands();
			for (int i = 0; i < bands.Length; i++)
			{
				Rectangle r = new Rectangle(0, i * m_iItemHeight, m_Strip.Width, m_iItemHeight);
				if (bands[i] == m_SelectedBand)
					e.Graphics.FillRectangle(SystemBrushes.Highlight, r);
				e.Graphics.DrawLine(SystemPens.ControlDark, r.Left, r.Top, r.Right, r.Top);
				TextRenderer.DrawText(e.Graphics, bands[i].Text, m_ItemsFont, r, ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
			}
		}

		private void OnStripMouseUp(object sender, MouseEventArgs e)
		{
			NNavigationPaneBand[] bands = GetShownBands();
			int index = e.Y / m_iItemHeight;
			if (index >= 0 && index < bands.Length)
				SelectBand(bands[index]);
		}

		#endregion

		internal NNavigationPaneRenderer m_Renderer;
		internal Font m_ItemsFont;
		internal int m_iItemHeight;
		internal NNavigationPaneBand m_SelectedBand;
		/// <summary>
		/// The strip of band buttons at the bottom of the pane.
		/// </summary>
		internal Panel m_Strip;
	}

	/// <summary>
	/// A band of a navigation pane: a panel for the band's controls, with the button item that
	/// stands for it in the pane's strip.
	/// </summary>
	[ToolboxItem(false)]
	public class NNavigationPaneBand : Panel
	{
		public NNavigationPaneBand()
		{
			m_ButtonItem = new NButtonItem();
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);
			m_ButtonItem.Text = Text;
		}

		/// <summary>
		/// The band's button in the pane's strip; a hidden button leaves the band out of the strip.
		/// </summary>
		internal NButtonItem m_ButtonItem;
	}

	/// <summary>
	/// The button at the end of the navigation pane's toolbar that configures the bands; the
	/// renderer draws it with a glyph instead of an image.
	/// </summary>
	internal class NConfigureToolbarCommand : NCommand
	{
	}
}
