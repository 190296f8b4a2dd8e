/*
 * A scrolling host panel for an image selector. It places the selector at its origin, 20 pixels
 * narrower than itself, and lays it out again on every resize. It follows the selector's
 * LayoutChanged event to match the selector's height to its computed size. Zooming grows or
 * shrinks the panel size in 20-pixel steps, then rearranges and repaints. The zoom methods expect
 * a selector to be set.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for ImageViewer.
	/// </summary>
	internal class NImageViewer : Panel
	{
		#region Constructors

		public NImageViewer() : base()
		{
		}

		protected NImageSelector m_ImageSelector;
		
		#endregion

		#region Methods
		void OnImageSelectorLayoutChanged(object sender, EventArgs e)
		{
			// Takes the height from the selector's own measured size, overriding the viewer height
			// set when it was attached.
			m_ImageSelector.Height = m_ImageSelector.GetSize().Height;
		}

		#endregion

		#region Properties

		public NImageSelector ImageSelector
		{
			get
			{
				return m_ImageSelector;
			}
			set
			{
				// The handler is detached from the old selector first, so a replaced selector no
				// longer resizes itself through this viewer.
				if (m_ImageSelector != null)
				{
					m_ImageSelector.LayoutChanged -= new EventHandler(OnImageSelectorLayoutChanged);
				}

				m_ImageSelector = value;

				if (m_ImageSelector != null)
				{
					m_ImageSelector.LayoutChanged += new EventHandler(OnImageSelectorLayoutChanged);

					m_ImageSelector.Parent = this;
					m_ImageSelector.Location = new Point(0,0);
					m_ImageSelector.Width = this.Width - 20;
					m_ImageSelector.Height = this.Height;
					m_ImageSelector.Invalidate();
				}
			}
		}

		#endregion

		#region Protected Methods

		// Can we zoom in
		public bool CanZoomIn()
		{
			// Zooming in is allowed while the panel is narrower than the client width minus 20.
			return m_ImageSelector.PanelSize.Width < this.ClientRectangle.Width - 20;
		}
		// Can we zoom out
		public bool CanZoomOut()
		{
			// Requires a width above 40. From 60 one step gives 40 and then stops; from 50 it goes
			// to 30.
			return m_ImageSelector.PanelSize.Width > 40; 
		}
		// Zoom out
		public void ZoomOut()
		{ 
			Size szPSize = m_ImageSelector.PanelSize;

			if (CanZoomOut())
			{
				m_ImageSelector.PanelSize = new Size(szPSize.Width - 20, szPSize.Height - 20);
				// The panels are rearranged before repainting, so the new size is laid out before
				// anything is drawn.
				m_ImageSelector.RearrangePanels();
				m_ImageSelector.Invalidate();
			}
		}
		// Zoom in
		public void ZoomIn()
		{ 
			Size szPSize = m_ImageSelector.PanelSize;

			if (CanZoomIn())
			{
				m_ImageSelector.PanelSize = new Size(szPSize.Width + 20, szPSize.Height + 20);
				m_ImageSelector.RearrangePanels();
				m_ImageSelector.Invalidate();
			}
		}

		#endregion
		#region Event Handlers

		protected override void OnResize(EventArgs e)
		{
			if (m_ImageSelector != null)
			{
				m_ImageSelector.Location = new Point(0,0);
				m_ImageSelector.Width = this.Width - 20;
				m_ImageSelector.Height = this.Height;

				// Width and height are set again before rearranging, so panels wrap to the new
				// width.
				m_ImageSelector.RearrangePanels();
				m_ImageSelector.Invalidate();
			}
			base.OnResize (e);
		}

		#endregion
	}
}
