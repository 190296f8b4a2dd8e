using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// One arrow button of an NNumericUpDown: where it is, where its arrow goes, which way it points
	/// and whether it is hovered or pressed.
	/// </summary>
	public class NSpinButton
	{
		public NSpinButton(Direction direction)
		{
			m_Direction = direction;
			m_State = InteractiveState.Default;
		}

		internal Direction m_Direction;
		internal InteractiveState m_State;
		internal Rectangle rect_Button;
		internal Rectangle rect_Arrow;
	}

	/// <summary>
	/// A numeric up-down whose arrow buttons are drawn by an NUpDownRenderer with the control's
	/// palette. TextBoxWrapper listens to the spin buttons' window and reports the mouse here.
	/// </summary>
	[ToolboxItem(true)]
	public class NNumericUpDown : NumericUpDown, INPaletteProvider
	{
		public NNumericUpDown()
		{
			m_Renderer = new NUpDownRenderer(this);
			m_IncButton = new NSpinButton(Direction.Top);
			m_DecButton = new NSpinButton(Direction.Bottom);
		}

		#region INPaletteProvider

		[Category("Nevron.PaletteProvider")]
		public NPalette Palette
		{
			get { return m_Renderer.Palette; }
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				m_Renderer.Palette = value;
				Invalidate(true);
			}
		}

		[Category("Nevron.PaletteProvider")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			get { return m_Renderer.m_Palette.m_PaletteInheritance; }
			set { m_Renderer.m_Palette.m_PaletteInheritance = value; }
		}

		public virtual void ApplyPalette(NPalette palette)
		{
			if (palette != null)
				m_Renderer.m_Palette.Copy(palette);

			BackColor = m_Renderer.m_Palette.m_ColorTable.m_Window.Color;
			ForeColor = m_Renderer.m_Palette.m_ColorTable.m_WindowText.Color;
			Invalidate(true);
		}

		#endregion

		#region Spin buttons

		/// <summary>
		/// Places the two buttons over the upper and lower half of the spin buttons' window.
		/// </summary>
		internal void LayoutButtons()
		{
			// Mono lays the control out from the base constructor, before the buttons exist.
			if (Controls.Count == 0 || m_IncButton == null)
				return;

			Size size = Controls[0].ClientSize;
			int half = size.Height / 2;

			m_IncButton.rect_Button = new Rectangle(0, 0, size.Width, half);
			m_DecButton.rect_Button = new Rectangle(0, half, size.Width, size.Height - half);
			m_IncButton.rect_Arrow = Rectangle.Inflate(m_IncButton.rect_Button, -3, -2);
			m_DecButton.rect_Arrow = Rectangle.Inflate(m_DecButton.rect_Button, -3, -2);
		}

		internal void OnSpinMouseMove(MouseEventArgs e)
		{
			if (e.Button != MouseButtons.None)
				return;

			SetButtonStates(e.Location, InteractiveState.Hovered);
		}

		internal void OnSpinMouseDown(MouseEventArgs e)
		{
			SetButtonStates(e.Location, InteractiveState.Pressed);
		}

		internal void OnSpinMouseUp(MouseEventArgs e)
		{
			SetButtonStates(e.Location, InteractiveState.Hovered);
		}

		internal void OnSpinMouseLeave()
		{
			SetButtonStates(new Point(-1, -1), InteractiveState.Default);
		}

		void SetButtonStates(Point pt, InteractiveState overState)
		{
			InteractiveState inc = m_IncButton.rect_Button.Contains(pt) ? overState : InteractiveState.Default;
			InteractiveState dec = m_DecButton.rect_Button.Contains(pt) ? overState : InteractiveState.Default;

			if (inc == m_IncButton.m_State && dec == m_DecButton.m_State)
				return;

			m_IncButton.m_State = inc;
			m_DecButton.m_State = dec;

			if (Controls.Count != 0)
				Controls[0].Invalidate();
		}

		#endregion

		#region Overrides

		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);

			LayoutButtons();
			if (m_Wrapper == null && Controls.Count != 0)
				m_Wrapper = new TextBoxWrapper(this);
		}

		protected override void OnLayout(LayoutEventArgs e)
		{
			base.OnLayout(e);
			LayoutButtons();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (m_Wrapper != null)
				{
					m_Wrapper.ReleaseHandle();
					m_Wrapper = null;
				}
				m_Renderer.Dispose();
			}
			base.Dispose(disposing);
		}

		#endregion

		#region Fields

		internal NUpDownRenderer m_Renderer;
		internal NSpinButton m_IncButton;
		internal NSpinButton m_DecButton;
		internal TextBoxWrapper m_Wrapper;

		#endregion
	}
}
