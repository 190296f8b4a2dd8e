/*
 * Layout for popup notification windows that reserves a 9-pixel header strip at the top. The
 * element area starts below that strip, the strip is the area by which the window can be moved,
 * and with the Office 2003 renderer a gripper is drawn in it. InitializeDefault sets caption
 * padding, button size and alignment, and content alignment. The content area excludes the caption
 * buttons' width.
 */
using System.Windows.Forms;
using System.Drawing;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Controls
{
	#region PopupNotifyLayout

	internal class PopupNotifyLayout : PopupLayout
	{
		#region Constructors

		internal PopupNotifyLayout(NPopupNotifyWindow window)
			: base(window)
		{
		}

		#endregion

		#region Overrides

		internal override void InitializeDefault()
		{
			base.InitializeDefault();

			this.m_Window.CaptionFill.m_RenderCompletedElementPItems = false;

			this.m_Window.SetFlag(NPopupNotifyWindow.ShowSecondButton, true);

			this.m_Window.GapSize = 12;
			this.m_Window.m_Element.m_CaptionItem.Padding.Top = 2;
			this.m_Window.m_Element.m_CaptionItem.Padding.Left = 2;
			this.m_Window.m_Element.m_CaptionItem.Padding.Right = 2;
			this.m_Window.m_Element.m_CaptionItem.Padding.Bottom = 0;
			this.m_Window.m_Element.m_Content.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
			this.m_Window.m_Element.m_Content.TreatAsOneEntity = false;
			this.m_Window.m_Element.m_Content.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			this.m_Window.m_Element.m_Content.ImageTextSpacing = 8;
			this.m_Window.m_Element.m_CaptionItem.ButtonSize = new Size(16, 16);
			this.m_Window.m_Element.m_CaptionItem.ButtonsAlign = System.Drawing.ContentAlignment.TopRight;
		}

		internal override Rectangle ElementBounds
		{
			get
			{
				Rectangle r = base.ElementBounds;
				// With the 9-pixel header, an element rectangle at Y 0 with height 80 becomes Y 9
				// with height 71.
				r.Y += PixHeaderHeight;
				r.Height -= PixHeaderHeight;
				return r;
			}
		}

		internal override Size DefaultSize
		{
			get
			{
				return new Size(300, 80); 
			}
		}

		internal override Rectangle GetMoveableBounds()
		{
			Rectangle moveRect = this.m_Window.ClientRectangle;
			return new Rectangle(moveRect.Left, moveRect.Top, moveRect.Width, PixHeaderHeight);
		}

		internal override void RenderFilling(Graphics g)
		{
			base.RenderFilling(g);
			
			// The gripper is drawn only when the paint renderer is the Office 2003 one.
			NPopupNotifyRenderer_Office2003 pM = this.m_Window.PaintRenderer as NPopupNotifyRenderer_Office2003;
			if (pM == null)
				return;

			Rectangle moveRect = this.GetMoveableBounds();
			pM.RenderGripper(g, moveRect);
		}

		internal override Rectangle GetContentBounds()
		{
			Rectangle r = this.m_Window.m_Element.Bounds;
			Rectangle rb = this.m_Window.m_Element.m_CaptionItem.GetButtonsRect();

			// Only the width shrinks, so the content keeps its left edge and loses a right-hand
			// strip as wide as the buttons, which are aligned top right.
			r.Width -= rb.Width;

			return r;
		}

		internal override NPopupNotifyRenderer DefaultRenderer
		{
			get
			{
				// A new renderer instance is created on each read.
				return new NPopupNotifyRenderer_Office2003();
			}
		}

		#endregion

		#region Fields

		static int PixHeaderHeight = 9;

		#endregion
	}

	#endregion
}
