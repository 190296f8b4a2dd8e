using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
#if LicenseLevel_Complete
	/// <summary>
	/// A Renderer for a NTabControl.
	/// </summary>
	public class NTabControlRenderer : NTabStripRenderer
	{
		#region Constructors

		/// <summary>
		/// NTabControlRenderer constructor.
		/// </summary>
		/// <param name="tab">NTabControl</param>
		public NTabControlRenderer(NTabControl tab)
		{
			m_Parent = tab;
		}

		#endregion

		#region Protected overrides

		/// <summary>
		/// Draws the parent border for the parent tab control.
		/// </summary>
		/// <param name="g">The graphics with which to draw.</param>
		protected internal override void DrawParentBorder(Graphics g)
		{
			NTabControl tab = m_Parent as NTabControl;

			Rectangle borderRect = tab.GetContentRectangle();

			g.SetClip(tab.ClientRectangle);

			if (m_Palette.TabStyle == TabStyle3D.VS2005)
			{
				if (m_Palette.FlatAppearance)
				{
					m_Pen.Color = m_Palette.m_ColorTable.m_Border.Color;
					g.DrawRectangle(m_Pen, borderRect);
				}
				else
					NUIRenderer.DrawBorder3D(g, borderRect, BorderStyle3D.SingleOuterRaisedInnerFlat, m_Palette.m_ColorTable.m_Control.Color, m_Palette.m_ColorTable.m_Border.Color);
			}
			else
			{
				BorderStyle3D borderStyle = BorderStyle3D.FlatOuterBorder;
				// Draw border to container
				NUIRenderer.DrawBorder3D(g, borderRect, borderStyle, m_Palette.m_ColorTable.m_Control.Color, m_Palette.m_ColorTable.m_Border.Color);
			}
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the parent border rectangle
		/// </summary>
		public Rectangle ParentBorderRect
		{
			get
			{
				return ((NTabControl)m_Parent).GetContentRectangle();
			}
		}

		#endregion
	}
#endif
}
