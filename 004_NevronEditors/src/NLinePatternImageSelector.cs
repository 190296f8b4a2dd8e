using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.Editors
{
	/// <summary>
	/// The custom line pattern selector of the stroke style editor: a row of 16 cells, one per bit of the
	/// 16-bit pattern (cell i is bit i); a filled cell is a drawn pixel. Clicking a cell toggles its bit
	/// when multiple selection is allowed, else it selects that one bit alone; either raises
	/// SelectedItemChanged.
	/// </summary>
	[ToolboxItem(false)]
	internal class NLinePatternImageSelector : Control
	{
		public NLinePatternImageSelector()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
			PanelSize = new Size(11, 11);
			PanelDistance = new Size(1, 1);
			SelectedPanelIndex = -1;
			RespondToMouseEvents = true;
			RespondToKeyboardEvents = true;
		}

		#region Properties
		/// <summary>The pattern: bit i is the state of cell i.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ushort LinePattern
		{
			get { return m_LinePattern; }
			set
			{
				m_LinePattern = value;
				if (!LockInvalidate)
					Invalidate();
			}
		}

		public bool AcceptDeleteButton { get; set; }
		public bool AcceptEnterKey { get; set; }
		public bool AllowMultipleSelection { get; set; }
		public LayoutStrategy LayoutStrategy { get; set; }
		public bool LockInvalidate { get; set; }
		public int MaxColCount { get; set; }
		public int MaxRowCount { get; set; }
		public Size PanelDistance { get; set; }
		public Size PanelSize { get; set; }
		public bool RespondToKeyboardEvents { get; set; }
		public bool RespondToMouseEvents { get; set; }
		/// <summary>The last cell clicked (its index), or -1.</summary>
		public int SelectedPanelIndex { get; set; }
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object SelectedPanel { get; set; }

		public event EventHandler SelectedItemChanged;
		#endregion

		#region Overrides
		protected override void OnPaint(PaintEventArgs e)
		{
			Color color = Enabled ? ForeColor : SystemColors.GrayText;
			using (Brush brush = new SolidBrush(color))
			using (Pen pen = new Pen(color))
			{
				for (int i = 0; i < 16; i++)
				{
					Rectangle cell = GetPanelRectangle(i);
					if ((m_LinePattern & (1 << i)) != 0)
						e.Graphics.FillRectangle(brush, cell);
					e.Graphics.DrawRectangle(pen, cell.X, cell.Y, cell.Width - 1, cell.Height - 1);
				}
			}
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);

			if (!RespondToMouseEvents || e.Button != MouseButtons.Left)
				return;

			for (int i = 0; i < 16; i++)
			{
				if (GetPanelRectangle(i).Contains(e.Location))
				{
					TogglePanel(i);
					return;
				}
			}
		}
		#endregion

		#region Implementation
		/// <summary>Toggles (or, without multiple selection, selects alone) the bit of the cell.</summary>
		internal void TogglePanel(int index)
		{
			SelectedPanelIndex = index;
			if (AllowMultipleSelection)
				LinePattern = (ushort)(m_LinePattern ^ (1 << index));
			else
				LinePattern = (ushort)(1 << index);

			if (SelectedItemChanged != null)
				SelectedItemChanged(this, EventArgs.Empty);
		}

		private Rectangle GetPanelRectangle(int index)
		{
			return new Rectangle(index * (PanelSize.Width + PanelDistance.Width), 0, PanelSize.Width, PanelSize.Height);
		}

		private ushort m_LinePattern;
		#endregion
	}
}
