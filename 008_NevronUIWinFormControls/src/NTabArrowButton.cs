using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A small button of a tab strip (scroll back, scroll forward, close or drop-down list). It
	/// keeps its hover and press state in m_Info and is drawn by the tab strip renderer.
	/// </summary>
	[System.ComponentModel.ToolboxItem(false)]
	internal class NTabArrowButton : ButtonBase
	{
		internal NTabArrowButton(TabArrowbuttonType type)
		{
			m_bBtnType = type;
			m_Info = new NButtonBaseInfo(this);

			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			SetStyle(ControlStyles.Selectable, false);
			BackColor = Color.Transparent;
		}

		protected override void OnMouseEnter(System.EventArgs e)
		{
			base.OnMouseEnter(e);
			m_Info.SetState(InteractiveState.Hovered);
		}
		protected override void OnMouseLeave(System.EventArgs e)
		{
			base.OnMouseLeave(e);
			m_Info.SetState(InteractiveState.Default);
		}
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (e.Button == MouseButtons.Left)
				m_Info.SetState(InteractiveState.Pressed);
		}
		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			m_Info.SetState(ClientRectangle.Contains(e.X, e.Y) ? InteractiveState.Hovered : InteractiveState.Default);
		}
		protected override void OnEnabledChanged(System.EventArgs e)
		{
			base.OnEnabledChanged(e);
			if (!Enabled)
				m_Info.SetState(InteractiveState.Default);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			NTabStripRenderer renderer = GetRenderer();
			if (renderer == null)
				return;

			Graphics g = e.Graphics;
			renderer.DrawTabArrowButtonState(this, g);
			renderer.DrawTabArrowButtonWinDefState(this, g);
			renderer.DrawTabArrowWinDefButtonArrow(this, g);
		}

		/// <summary>
		/// The renderer of the tab strip the button belongs to: the strip two levels up, or the
		/// strip of the tab host one level up.
		/// </summary>
		internal NTabStripRenderer GetRenderer()
		{
			Control parent = Parent == null ? null : Parent.Parent;
			NTabStrip strip = parent as NTabStrip;
			if (strip == null && parent is NTabStripPanel)
				strip = ((NTabStripPanel)parent).m_TabStrip;
			return strip == null ? null : strip.m_Renderer;
		}

		internal TabArrowbuttonType m_bBtnType;
		internal NButtonBaseInfo m_Info;
	}
}
