using System.Drawing;
using System.Drawing.Drawing2D;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for ColorPanel.
	/// </summary>
	internal class NColorPanel : NImagePanel
	{
		#region Constructors

		/// <summary>
		/// Constructor, takes as argument the color it is representing
		/// </summary>
		public NColorPanel(NImageSelector imageSelector, Color color, int nDistanceFromBorder) : base(imageSelector, nDistanceFromBorder)
		{
			// The color keeps its alpha here; whether it shows depends on EnableAlphaChannel when
			// painting.
			m_Color = color;
		}

		#endregion

		#region Public Properties

		public Color Color
		{
			get
			{
				return m_Color;
			}
		}

		#endregion

		#region Data fields

		protected Color m_Color;

		#endregion

		#region Public Methods

		public override void OnPanelPaintContents(Graphics graphics)
		{
			// do the actual drawing

			// if dont enable alpha channel display, display the color as is - not transparent
			Color col;
			if (m_bEnableAlphaChannel)
			{
				col = m_Color;
			}
			else
			{
				col = Color.FromArgb(255, m_Color);
			}

			Rectangle r = GetPaintRectangle();

			// With alpha display on, a checkerboard is painted first so transparency shows
			// through; otherwise the color is drawn fully opaque.
			if (m_bEnableAlphaChannel)
			{
				// draw alpha channel background
				using (HatchBrush hatch = new HatchBrush(HatchStyle.LargeCheckerBoard, Color.Gray, Color.White))
					graphics.FillRectangle(hatch, r);

				col = m_Color;
			}
			else
			{
				col = Color.FromArgb(255, m_Color);
			}

			SolidBrush brush = new SolidBrush(col);
			Pen pen = new Pen(Color.Black);

			graphics.FillRectangle(brush, r);

			// The outline is drawn after the fill so the black border stays on top.
			graphics.DrawRectangle(pen, r);

			pen.Dispose();
			brush.Dispose();
		}

		#endregion

		#region Virtual methods overrides

		public override object Clone()
		{
			return this.MemberwiseClone();
		}
		
		// Set alpha to a specific value
		public override void SetAlpha(int nAlpha)
		{
			// Only alpha changes; nAlpha outside 0..255 makes Color.FromArgb throw.
			m_Color = Color.FromArgb(nAlpha, m_Color);
		}

		#endregion        
	}
}
