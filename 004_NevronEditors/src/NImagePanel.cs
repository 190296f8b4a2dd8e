/*
 * Base panel for one cell of an image selector. It keeps the panel's rectangle, border distance,
 * selection state, alpha display flag and a redraw flag. PanelPaint fills the selector's back
 * color, draws the state background and border, then calls the virtual OnPanelPaintContents that
 * subclasses override. At the end it clears the redraw flag. Changing the state sets the flag
 * again through Invalidate. Subclasses may also override Clone, SetAlpha and Clear.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using Nevron.GraphicsCore;

using Nevron.UI;
using Nevron.UI.WinForm.Controls;
using Nevron.UI.WinForm.Interop;

namespace Nevron.Editors
{
	/// <summary>
	/// Defines a single panel in a NImageSelector instance
	/// </summary>
	internal class NImagePanel
	{
		#region Constructors

		/// <summary>
		/// Constructor, takes NImageSelector pointer outer, when it was created
		/// </summary>
		public NImagePanel(NImageSelector imageSelector, int nDistanceFromBorder)
		{
			m_nDistanceFromBorder = nDistanceFromBorder;

			m_imageSelector = imageSelector;
			m_nPanelState = PanelState.psNormal;
			m_Position = new Rectangle(0,0,0,0);
			m_bNeedsRedraw = true;
			m_bEnableAlphaChannel = false;
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Only returns the next state and does not apply it. Normal and Track map to
		/// TrackSelected, Selected and TrackSelected map to Track, and any other state stays as is.
		/// </summary>
		public PanelState TogglePanelState()
		{
			if (m_nPanelState == PanelState.psNormal)
			{
				return PanelState.psTrackSelected;
			}
			else if (m_nPanelState == PanelState.psTrack)
			{
				return PanelState.psTrackSelected;
			}
			else if (m_nPanelState == PanelState.psSelected)
			{
				return PanelState.psTrack;
			}
			else if (m_nPanelState == PanelState.psTrackSelected)
			{
				return PanelState.psTrack;
			}

			return m_nPanelState;
		}

		// Selection
		public PanelState UpgradedTrackState()
		{
			// Returns the hover version of the state without storing it. Normal becomes Track,
			// Selected becomes TrackSelected, and the rest stay unchanged.
			if (m_nPanelState == PanelState.psNormal)
			{
				return PanelState.psTrack;
			}
			else if (m_nPanelState == PanelState.psSelected)
			{
				return PanelState.psTrackSelected;
			}
			return m_nPanelState;
		}
		// Checks if this panels contains the point
		public bool IsPointInPanel(Point pt)
		{ 
			// The point must be in the same coordinates as Position.
			return m_Position.Contains(pt);
		}
		// Paint panel contents in a specific graphics
		public virtual void OnPanelPaintContents(Graphics graphics)
		{
			// default implementation does nothing
		}

		// Paint all the panel in a specific graphics
		public virtual void PanelPaint(Graphics graphicsTarget)
		{
			SolidBrush brush = new SolidBrush(m_imageSelector.BackColor);
			
			// Painting uses panel-local coordinates starting at (0,0), not Position's location, so
			// the target graphics must already be aligned with the panel.
			graphicsTarget.FillRectangle(brush, 0, 0, m_Position.Width, m_Position.Height);
 
			this.PaintBackground(graphicsTarget);

			this.OnPanelPaintContents(graphicsTarget);
			
			// Cleared only after the contents are drawn, so NeedsRedraw stays true until a full
			// paint has run.
			m_bNeedsRedraw = false;
		}

		#endregion
		#region Private Fields

		protected int m_nDistanceFromBorder;
		protected PanelState m_nPanelState;
		
		protected NImageSelector m_imageSelector;
		protected Rectangle m_Position;

		// needs redraw
		protected bool m_bNeedsRedraw;

		protected bool m_bEnableAlphaChannel; // do we support background alpha visualization
		
		#endregion

		#region Public Properties

		// Checks if alpha channel is enabled or not
		public bool EnableAlphaChannel
		{
			get
			{
				return m_bEnableAlphaChannel;
			}
			set
			{
				m_bEnableAlphaChannel = value;
			}
		}

		// Panel State Management
		public PanelState PanelState
		{
			get
			{
				return m_nPanelState;
			}
			set
			{
				PanelState lastState = m_nPanelState;
				lastState = m_nPanelState;
				m_nPanelState = value;
				
				// Only a real change marks the panel dirty. Setting the same state again does not.
				if (lastState != value) 
				{
					this.Invalidate();
				}
			}
		}

		// Distance of the panel contents from the panel border
		public int DistanceFromBorder
		{
			get
			{
				return m_nDistanceFromBorder;
			}
			set
			{
				m_nDistanceFromBorder = value;
			}
		}
		
		// Checks if all contents is parented, so it does not need redraw
		public bool NeedsRedraw
		{
			get
			{
				return m_bNeedsRedraw;
			}
		}

		// Panel Rectangle
		public Rectangle Position
		{
			get
			{
				return m_Position;
			}
			set
			{
				m_Position = value;
			}
		}

		// Panel InflatedPosition Rectangle
		public Rectangle InflatedPosition
		{
			get
			{
				// Grows the rectangle by one pixel on each side, e.g. (10,10,40,40) becomes
				// (9,9,42,42).
				return new Rectangle(m_Position.Left - 1, m_Position.Top - 1, m_Position.Width + 2, m_Position.Height + 2);
			}
		}
		#endregion

		#region Private Methods

		// helper methods
		protected void PaintBackground(Graphics graphics)
		{
			Rectangle r = new Rectangle(0, 0, m_Position.Width, m_Position.Height);

			NPalette pal = NUIManager.Palette;

			Color cControl = pal.Control;
			Color cControlLight = pal.ControlLight;
			Color cControlDark = pal.ControlDark;
			
			// Selected gets a checkered texture and TrackSelected a solid dark fill. Normal and
			// Track keep the plain back color filled in PanelPaint.
			switch(m_nPanelState)
			{
				case PanelState.psSelected:
				{
					using (TextureBrush tb = this.InitSelectBackgroundBrush(cControlDark, cControlLight))
					{
						graphics.FillRectangle(tb, r);
					}
					break;
				}
				case PanelState.psTrackSelected:
				{
					using (SolidBrush tb = new SolidBrush(cControlDark))
					{
						graphics.FillRectangle(tb, r);
					}
					break;
				}
			}

			// The border is drawn on a rectangle one pixel smaller, e.g. 40x40 becomes 39x39,
			// keeping its right and bottom edges inside the panel.
			r.Width  -= 1;
			r.Height -= 1;

			switch(m_nPanelState)
			{
				case PanelState.psSelected:
				case PanelState.psTrackSelected:
				{
					NUIRenderer.DrawBorder3D(graphics, r, BorderStyle3D.Sunken, cControlDark, cControlLight);
					break;
				}
				// Hover without selection draws a raised border, while both selected states draw a
				// sunken one. Normal gets no border.
				case PanelState.psTrack:
				{
					NUIRenderer.DrawBorder3D(graphics, r, BorderStyle3D.Raised, cControlDark, cControlLight);
					break;
				}
			}
		}

		protected void Draw3DFrame(System.Drawing.Graphics graphics, Rectangle rect, Color colorLight, Color colorDark)
		{
			Pen penLight = new Pen(colorLight);
			Pen penDark = new Pen(colorDark);

			// top
			graphics.DrawLine(penLight, rect.Left, rect.Top, rect.Right - 1, rect.Top);
			// left
			graphics.DrawLine(penLight, rect.Left, rect.Top, rect.Left, rect.Bottom - 1);
			
			// right
			graphics.DrawLine(penDark, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1);
			// bottom
			graphics.DrawLine(penDark, rect.Left, rect.Bottom - 1, rect.Right, rect.Bottom - 1);
			
			// free resources
			penLight.Dispose();
			penDark.Dispose();
		}

		protected TextureBrush InitSelectBackgroundBrush(Color color1, Color color2)
		{
			// 1. Create Background Texture
			
			// Create texture bitmap
			Bitmap bkImage = new Bitmap(8, 8, PixelFormat.Format24bppRgb);
			
			// bitblit color pixels into texture bitmap
			for(int i = 0; i < 8; i++)
			{
				for(int j = 0; j < 8; j += 2)
				{
					// Even rows start with color1 and odd rows with color2, giving a one-pixel
					// checkerboard that tiles across the 8x8 texture.
					if (i % 2 == 0)
					{
						bkImage.SetPixel(j, i, color1);
						bkImage.SetPixel(j + 1, i, color2);
					}
					else
					{
						bkImage.SetPixel(j, i, color2);
						bkImage.SetPixel(j + 1, i, color1);
					}
				}
			}
			// Create texture brush
			TextureBrush texBrush = new TextureBrush(bkImage);
			bkImage.Dispose();

			return texBrush;
		}

		protected Rectangle GetPaintRectangle()
		{
			// Insets by the border distance on each side, minus one more pixel for an outline.
			// With distance 3 and a 40x30 panel this gives (3,3,33,23).
			return new Rectangle(m_nDistanceFromBorder, m_nDistanceFromBorder, 
				m_Position.Width - m_nDistanceFromBorder * 2 - 1, m_Position.Height - m_nDistanceFromBorder * 2 - 1);
		}

		#endregion

		#region Public Methods, called from the inner controls

		//Invalidate
		public void Invalidate()
		{
			// Only sets the flag. The owner must check NeedsRedraw and call PanelPaint.
			m_bNeedsRedraw = true;
		}

		//Clear
		public virtual void Clear()
		{
		}

		public virtual void SetAlpha(int nAlpha)
		{
		}

		public virtual object Clone()
		{
			return this.MemberwiseClone();
		}

		#endregion
	}
}
