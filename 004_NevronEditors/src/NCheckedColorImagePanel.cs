/*
 * Color panel that paints in one color while selected or track-selected and in another color
 * otherwise, swapping the inherited color just before the base paint.
 */
using System.Drawing;

namespace Nevron.Editors
{
	#region NCheckedColorImagePanel
	/// <summary>
	/// Summary description for NCheckedColorImagePanel.
	/// </summary>
	internal class NCheckedColorImagePanel : NColorPanel
	{
		#region Fields
		private Color m_ColorChecked;
		private Color m_ColorUnchecked;
		#endregion
		#region Constructor
		/// <summary>
		/// The base panel starts out with the checked color, and the unchecked color is kept here
		/// for the swap at paint time.
		/// </summary>
		public NCheckedColorImagePanel (NImageSelector imageSelector, Color colorChecked, Color colorUnchecked, int nDistanceFromBorder) : base (imageSelector, colorChecked, nDistanceFromBorder)
		{
			this.m_ColorChecked = colorChecked;
			this.m_ColorUnchecked = colorUnchecked;
		}
		#endregion
		#region Overrides
		public override void OnPanelPaintContents(Graphics graphics)
		{
			if (this.PanelState == PanelState.psTrackSelected || this.PanelState == PanelState.psSelected)
			{
				m_Color = this.m_ColorChecked;
			}
			else
			{
				m_Color = this.m_ColorUnchecked;
			}
			// The base paint reads m_Color, so the assignment above has to come before this call.
			base.OnPanelPaintContents (graphics);
		}
		#endregion
	}
	#endregion
}
