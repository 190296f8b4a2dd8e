using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The border of a decorator: a fill (so a border can be solid, gradient or hatched) drawn as a
	/// pen of the given width and alignment, with rounded corners on the given edges.
	/// </summary>
	[Serializable]
	public class NStrokeInfo : NFillInfo
	{
		public NStrokeInfo()
		{
		}

		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			m_Color = SystemColors.ControlDark;
			m_Width = 1f;
			m_Rounding = 0f;
			m_Edges = RoundingEdges.All;
			m_Alignment = PenAlignment.Inset;
		}

		/// <summary>
		/// Creates the pen that draws the border inside the given bounds.
		/// </summary>
		public virtual Pen CreatePen(Rectangle bounds)
		{
			Brush brush = CreateBrush(bounds, (int)m_Rounding, m_Edges);
			if (brush == null)
				return new Pen(Color, m_Width);

			Pen pen = new Pen(brush, m_Width);
			pen.Alignment = m_Alignment;
			brush.Dispose();
			return pen;
		}

		[DefaultValue(1f)]
		public float Width
		{
			get { return m_Width; }
			set
			{
				if (m_Width == value)
					return;

				m_Width = value;
				NotifyPropertyChange("Width");
			}
		}

		[DefaultValue(0f)]
		public float CornerRadius
		{
			get { return m_Rounding; }
			set
			{
				if (m_Rounding == value)
					return;

				m_Rounding = value;
				NotifyPropertyChange("CornerRadius");
			}
		}

		[DefaultValue(RoundingEdges.All)]
		public RoundingEdges Edges
		{
			get { return m_Edges; }
			set
			{
				if (m_Edges == value)
					return;

				m_Edges = value;
				NotifyPropertyChange("Edges");
			}
		}

		[DefaultValue(PenAlignment.Inset)]
		public PenAlignment Alignment
		{
			get { return m_Alignment; }
			set
			{
				if (m_Alignment == value)
					return;

				m_Alignment = value;
				NotifyPropertyChange("Alignment");
			}
		}

		internal float m_Width;
		internal float m_Rounding;
		internal RoundingEdges m_Edges;
		internal PenAlignment m_Alignment;
	}
}
