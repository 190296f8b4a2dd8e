/*
 * Shows a colour as a filled, framed swatch on an option button and lets the user change it.
 * DropDown places an NDropDownColorPicker one pixel below the button and routes the picker's
 * ColorChanged into the Color setter while the picker is shown, then disposes it. ShowModal takes
 * the colour from NColorDialog only on OK. Both paths end in the Color setter, which repaints and
 * raises ColorChanged only when the colour differs.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// An option button that holds a colour: it shows the colour as a swatch, its arrow drops a
	/// colour picker (DropDown mode) or opens NColorDialog (Modal mode), and ColorChanged tells of a
	/// new colour.
	/// </summary>
	[ToolboxItem(true)]
	[DefaultEvent("ColorChanged")]
	public class NColorButton : NOptionButton
	{
		public NColorButton()
		{
			m_Color = Color.Black;
		}

		#region Properties and events

		[Category("Nevron.ColorButton")]
		[Description("Gets or sets the colour of the button.")]
		public Color Color
		{
			get { return m_Color; }
			set
			{
				// Setting the same colour returns here, so neither a repaint nor ColorChanged
				// follows.
				if (m_Color == value)
					return;

				m_Color = value;
				Invalidate();
				OnColorChanged(EventArgs.Empty);
			}
		}

		[Category("Nevron.ColorButton")]
		public event EventHandler ColorChanged
		{
			add { Events.AddHandler(EVENT_COLOR_CHANGED, value); }
			remove { Events.RemoveHandler(EVENT_COLOR_CHANGED, value); }
		}

		protected virtual void OnColorChanged(EventArgs e)
		{
			EventHandler handler = Events[EVENT_COLOR_CHANGED] as EventHandler;
			if (handler != null)
				handler(this, e);
		}

		#endregion

		#region Overrides

		protected internal override bool CanDropDown()
		{
			return !m_bDroppedDown && Parent != null;
		}

		protected internal override void DropDown()
		{
			if (!CanDropDown())
				return;

			Capture = false;

			Point pt = Parent.PointToScreen(Location);
			pt.Y += Height + 1;

			NDropDownColorPicker picker = new NDropDownColorPicker();
			picker.Color = m_Color;
			picker.ColorChanged += new EventHandler(OnPickerColorChanged);

			// The flag is true only while Show runs, so CanDropDown refuses a second drop-down
			// started meanwhile.
			m_bDroppedDown = true;
			picker.Show(pt);
			m_bDroppedDown = false;

			picker.ColorChanged -= new EventHandler(OnPickerColorChanged);
			picker.Dispose();

			// Afterwards the button shows unchecked and hovered rather than pressed.
			m_Info.m_bIsChecked = false;
			m_Info.SetState(InteractiveState.Hovered);
			OnCloseDropDown();
		}

		protected internal override void ShowModal()
		{
			using (NColorDialog dialog = new NColorDialog(m_Color))
			{
				if (dialog.ShowDialog(FindForm()) == DialogResult.OK)
					Color = dialog.Color;
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);

			Rectangle swatch = GetSwatchRect();
			if (swatch.Width <= 0 || swatch.Height <= 0)
				return;

			using (SolidBrush brush = new SolidBrush(m_Color))
				e.Graphics.FillRectangle(brush, swatch);
			e.Graphics.DrawRectangle(SystemPens.ControlDark, swatch);
		}

		#endregion

		#region Implementation

		/// <summary>
		/// The swatch fills the face left of the arrow, inset by 4 pixels.
		/// </summary>
		internal Rectangle GetSwatchRect()
		{
			Rectangle face = ClientRectangle;
			if (m_bShowArrow)
				face.Width = GetArrowRect().Left;

			face.Inflate(-4, -4);
			// Example: a 40x20 face with no arrow inflates to 32x12 at (4,4), then shrinks to
			// 31x11, because DrawRectangle outlines one pixel past the width and height.
			face.Width -= 1;
			face.Height -= 1;
			return face;
		}

		private void OnPickerColorChanged(object sender, EventArgs e)
		{
			Color = ((NDropDownColorPicker)sender).Color;
		}

		#endregion

		#region Fields

		internal Color m_Color;
		private static readonly object EVENT_COLOR_CHANGED = new object();

		#endregion
	}
}
