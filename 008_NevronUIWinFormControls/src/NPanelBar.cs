using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// An Outlook-style panel bar: bands stacked from the top, each with a caption button; one
	/// band at a time is open and takes the height the other captions leave.
	/// </summary>
	[ToolboxItem(true)]
	public class NPanelBar : Control
	{
		public NPanelBar()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.DoubleBuffer | ControlStyles.ResizeRedraw, true);

			m_Bands = new NBandCollection(this);
			m_Renderer = new NPanelBarRenderer(this);
			m_wBorderWidth = 1;
		}

		#region Events

		public event EventHandler<NBandCancelEventArgs> BandExpanding;
		public event EventHandler<NBandEventArgs> BandExpanded;

		protected internal virtual void OnBandExpanding(NBandCancelEventArgs e)
		{
			if (BandExpanding != null)
				BandExpanding(this, e);
		}

		protected internal virtual void OnBandExpanded(NBandEventArgs e)
		{
			if (BandExpanded != null)
				BandExpanded(this, e);
		}

		#endregion

		#region Layout

		/// <summary>
		/// The open band, or null when all are closed.
		/// </summary>
		internal NBand GetExpandedBand()
		{
			foreach (Control c in Controls)
			{
				NBand band = c as NBand;
				if (band != null && band.m_State == BandState.Expanded)
					return band;
			}
			return null;
		}

		/// <summary>
		/// Places the bands top to bottom in their order among the controls: a closed band shows
		/// its caption only, the open one gets the rest of the height.
		/// </summary>
		internal void ArrangeBands()
		{
			int y = m_wBorderWidth;
			int width = Math.Max(0, ClientSize.Width - 2 * m_wBorderWidth);

			foreach (Control c in Controls)
			{
				NBand band = c as NBand;
				if (band == null)
					continue;

				int height = band.m_State == BandState.Expanded ? band.GetExpandHeight() : band.CaptionHeightValue;
				band.SetBounds(m_wBorderWidth, y, width, height);
				y += height;
			}
		}

		protected override void OnLayout(LayoutEventArgs levent)
		{
			base.OnLayout(levent);
			ArrangeBands();
		}

		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);

			// Bands put straight into Controls (as the designer does) join the band list too.
			NBand band = e.Control as NBand;
			if (band != null)
				m_Bands.Add(band);
		}

		protected override void OnControlRemoved(ControlEventArgs e)
		{
			base.OnControlRemoved(e);

			NBand band = e.Control as NBand;
			if (band != null && m_Bands.Contains(band))
				m_Bands.Remove(band);
		}

		#endregion

		#region Painting

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			m_Renderer.DrawParentBorder(e.Graphics);
		}

		#endregion

		#region Properties

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NBandCollection Bands
		{
			get { return m_Bands; }
		}

		[DefaultValue(null)]
		public ImageList ImageList
		{
			get { return m_ImageList; }
			set
			{
				m_ImageList = value;
				Invalidate(true);
			}
		}

		#endregion

		internal NBandCollection m_Bands;
		internal NPanelBarRenderer m_Renderer;
		internal ImageList m_ImageList;
		internal int m_wBorderWidth;
	}

	/// <summary>
	/// Draws a panel bar: its border, and the caption buttons of its bands.
	/// </summary>
	public class NPanelBarRenderer : NControlRenderer
	{
		public NPanelBarRenderer(NPanelBar parent) : base(parent)
		{
		}

		protected internal override void DrawParentBorder(Graphics g)
		{
			NPanelBar panelBar = (NPanelBar)m_Parent;
			if (panelBar.m_wBorderWidth == 0)
				return;

			m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
			g.DrawRectangle(m_Pen, 0, 0, panelBar.Width - 1, panelBar.Height - 1);
		}

		public virtual void DrawButtonBackground(Graphics g, NBand band)
		{
			Rectangle r = band.CaptionBar.ClientRectangle;
			switch (band.CaptionBar.m_Info.m_State)
			{
				case InteractiveState.Hovered:
					FillHover(g, r, 90f);
					break;
				case InteractiveState.Pressed:
					FillPush(g, r, 90f);
					break;
				default:
					FillDefault(g, r, 90f);
					break;
			}
		}

		public virtual void DrawButtonBorder(Graphics g, NBand band)
		{
			BorderPart parts = band.CaptionBar.GetBackgroundBorderPart();
			Rectangle r = band.CaptionBar.ClientRectangle;

			m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
			if ((parts & BorderPart.Top) != 0)
				g.DrawLine(m_Pen, r.Left, r.Top, r.Right, r.Top);
			if ((parts & BorderPart.Bottom) != 0)
				g.DrawLine(m_Pen, r.Left, r.Bottom - 1, r.Right, r.Bottom - 1);
		}

		public virtual void DrawButtonImage(Graphics g, NBand band)
		{
			NButtonBaseInfo info = band.CaptionBar.m_Info;
			Image image = info.GetImage();
			if (image == null)
				return;

			NUIRenderer.DrawImage(g, image, info.GetImageRect(), !band.Enabled, false);
		}

		public virtual void DrawButtonText(Graphics g, NBand band)
		{
			NPanelBar_NButton caption = band.CaptionBar;
			if (caption.Text.Length == 0)
				return;

			m_Brush.Color = band.Enabled ? m_Palette.m_ColorTable.m_ControlText.Color : SystemColors.GrayText;
			g.DrawString(caption.Text, caption.Font, m_Brush, caption.m_Info.GetTextRect(), m_StringFormat);
		}
	}

	/// <summary>
	/// The part of a band under its caption that holds the band's controls and scrolls them.
	/// </summary>
	[ToolboxItem(false)]
	public class BandContainer : Panel
	{
		public BandContainer()
		{
			Dock = DockStyle.Fill;
			AutoScroll = true;
		}
	}
}
