using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// How the stroke style cell control of a data grid (NGridStrokeStyleButton) edits its style:
	/// Editor opens the stroke style editor dialog.
	/// </summary>
	internal enum NStrokeEditingMethod
	{
		Editor
	}

	/// <summary>
	/// The control that edits a stroke style cell of a data grid (NDataGridStrokeStyleColumnStyle): it
	/// shows the line, and a click opens the stroke style editor; a null style means the cell inherits,
	/// and the default style is shown and edited in its place. LineChanged tells of an accepted edit.
	/// </summary>
	[ToolboxItem(false)]
	internal class NGridStrokeStyleButton : NArrowButton
	{
		internal NStrokeStyle m_StrokeStyle;
		internal NStrokeStyle m_DefaultStrokeStyle;
		internal NStrokeEditingMethod m_nEditingMethod;

		public NGridStrokeStyleButton()
		{
			m_StrokeStyle = new NStrokeStyle();
			m_nEditingMethod = NStrokeEditingMethod.Editor;
		}

		public NStrokeStyle StrokeStyle
		{
			get { return m_StrokeStyle; }
			set
			{
				m_StrokeStyle = value;
				Refresh();
			}
		}

		public event EventHandler LineChanged;

		protected override void OnPaint(object sender, PaintEventArgs e)
		{
			NStrokeStyle strokeStyle = (m_StrokeStyle != null ? m_StrokeStyle : m_DefaultStrokeStyle);

			if(strokeStyle != null)
			{
				Rectangle drawRect = GetDrawRectangle();
				NLineDrawer.FromStrokeStyle(strokeStyle).DrawLine(e.Graphics,
					new Point(drawRect.Left + 1, drawRect.Top + drawRect.Height / 2),
					new Point(drawRect.Right - 1, drawRect.Top + drawRect.Height / 2));
			}

			base.OnPaint(sender, e);
		}

		protected override void OnClick(object sender, EventArgs e)
		{
			if(m_nEditingMethod != NStrokeEditingMethod.Editor)
				return;

			bool automatic = (m_StrokeStyle == null);
			NStrokeStyle editedStyle;
			if(NStrokeStyleTypeEditor.Edit(automatic ? m_DefaultStrokeStyle : m_StrokeStyle, automatic, out editedStyle))
			{
				this.StrokeStyle = editedStyle;
				if(LineChanged != null)
					LineChanged(this, EventArgs.Empty);
			}
		}
	}

	/// <summary>
	/// Draws a line in a 16-bit line pattern: bit i of the pattern tells whether the i-th run of Factor
	/// pixels along the line is drawn; the runs repeat every 16 bits.
	/// </summary>
	internal class NLineDrawer
	{
		public Color m_cLineColor = Color.Black;
		public int m_nLineFactor = 1;
		public int m_nLinePattern = 0xFFFF;
		public int m_nLineWidth = 1;

		internal static NLineDrawer FromStrokeStyle(NStrokeStyle strokeStyle)
		{
			NLineDrawer lineDrawer = new NLineDrawer();
			lineDrawer.m_cLineColor = strokeStyle.Color;
			lineDrawer.m_nLineFactor = strokeStyle.Factor;
			lineDrawer.m_nLinePattern = (int)strokeStyle.Pattern;
			lineDrawer.m_nLineWidth = (int)strokeStyle.Width.Value;
			return lineDrawer;
		}

		public void DrawLine(Graphics g, Point start, Point end)
		{
			float dx = end.X - start.X;
			float dy = end.Y - start.Y;
			int length = (int)Math.Round(Math.Sqrt(dx * dx + dy * dy));
			if(length == 0)
				return;

			float stepX = dx / length;
			float stepY = dy / length;
			int factor = Math.Max(1, m_nLineFactor);

			using(Pen pen = new Pen(m_cLineColor, Math.Max(1, m_nLineWidth)))
			{
				// each drawn run of pixels becomes one segment
				int runStart = -1;
				for(int i = 0; i <= length; i++)
				{
					bool on = i < length && ((m_nLinePattern >> ((i / factor) % 16)) & 1) != 0;
					if(on && runStart < 0)
					{
						runStart = i;
					}
					else if(!on && runStart >= 0)
					{
						g.DrawLine(pen, start.X + stepX * runStart, start.Y + stepY * runStart, start.X + stepX * i, start.Y + stepY * i);
						runStart = -1;
					}
				}
			}
		}
	}
}
