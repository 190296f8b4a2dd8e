/*
 * Draws tool strip parts in system colors. The strip and the gripper get a light raised border,
 * button items get a border chosen from the part state id, and the dock area is filled with the
 * control color. Attach records whether the current item's state id is 2, and RenderButtonItem
 * clears that flag for checked buttons before drawing the image and text.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.Themes.System
{
	/// <summary>
	/// Summary description for NToolStripRenderer.
	/// </summary>
	public class NToolStripRenderer : NToolStripRendererBase 
	{
		#region Construction

		/// <summary>
		/// Constructor
		/// </summary>
		public NToolStripRenderer()
		{
		}

		#endregion
	
		#region Overrides
		
		protected override void RenderCommandStrip()
		{
			Rectangle rect = m_CurrBounds;
			NBorderRenderer.DrawLightRaisedBorder(m_CurrGraphics, 
												  rect, 
												  SystemColors.ControlLightLight, 
												  SystemColors.ControlDark);
		}

		protected override void RenderOverflow()
		{
			Rectangle rect = m_CurrBounds;
		}

		protected override void RenderGripper(Orientation orientation)
		{
			NToolStripElement stripElement = m_CurrElement as NToolStripElement;

			if(stripElement == null)
				return;

			Rectangle bounds = m_CurrBounds;

			// The gripper is a 3-pixel band along the leading edge. For bounds (10, 5, 100, 24), a
			// horizontal strip gets (10, 5, 3, 24) and a vertical one gets (10, 5, 100, 3).
			int gripWidth = 3;
			Rectangle gripper = Rectangle.Empty;
			switch(orientation)
			{
				case Orientation.Horizontal:
					gripper = new Rectangle(bounds.Left, 
											bounds.Top, 
											gripWidth,
											bounds.Height);
					break;
				case Orientation.Vertical:
					gripper = new Rectangle(bounds.Left, 
											bounds.Top, 
											bounds.Width,
											gripWidth);
					break;
			}

			NBorderRenderer.DrawLightRaisedBorder(m_CurrGraphics, 
												  gripper, 
												  SystemColors.ControlLightLight, 
												  SystemColors.ControlDark);
		}
		 
		protected override void RenderButtonItem()
		{
			Rectangle rect = m_CurrBounds;

			// draw background if needed
			int buttonState = m_CurrItem.m_PartStateInfo.StateId;
			
			switch(buttonState)
			{
				case 1:
					NBorderRenderer.DrawLightRaisedBorder(m_CurrGraphics, 
														  rect, 
														  SystemColors.ControlLightLight, 
														  SystemColors.ControlDark);
					break;
				case 2:
				case 4:
					NBorderRenderer.DrawLightSunkenBorder(m_CurrGraphics, 
														  rect, 
														  SystemColors.ControlLightLight, 
														  SystemColors.ControlDark);
					break;
				case 3:

					// The halftone brush is created on each call and disposed in the finally block
					// even if the fill throws; the sunken border is then drawn over the fill.
					TextureBrush brush = NBrushHelper.CreateHalfToneBrush(SystemColors.ControlLightLight, SystemColors.Control);
					try
					{
						NTextureRenderer.FillRect(m_CurrGraphics, rect, brush);
					}
					finally
					{
						if(brush != null)
							brush.Dispose();
					}
					NBorderRenderer.DrawLightSunkenBorder(m_CurrGraphics, 
														  rect, 
														  SystemColors.ControlLightLight, 
														  SystemColors.ControlDark);
					break;
			}

			// under win95/nt4 button does not hot track when checked
			m_MouseOver = m_MouseOver && !((NButtonItem)(object)m_CurrItem).Checked;

			// By this point m_MouseOver has been cleared for checked buttons; the cast just above
			// requires the current item to be an NButtonItem.
			this.RenderItemImage();
			this.RenderItemText(SystemColors.ControlText);
		}

		protected override void RenderDock()
		{
			// This overwrites the cached shared brush's color, so any later user of the same brush
			// finds it set to Control.
			SolidBrush brush = NGdiCache.SharedBrush;
			brush.Color = SystemColors.Control;
			m_CurrGraphics.FillRectangle(brush, m_CurrBounds);	
		}

		protected override void Attach(NPaintContext context, INVisualElement element)
		{
			base.Attach (context, element);

			// With no current item the method returns early, and m_MouseOver keeps whatever value
			// it had before.
			if(m_CurrItem == null)
				return;
			
			int BtnMouseOver = 2;
			m_MouseOver = m_CurrItem.m_PartStateInfo.StateId==BtnMouseOver;
		}

		#endregion

		internal bool m_MouseOver;
	}
}
