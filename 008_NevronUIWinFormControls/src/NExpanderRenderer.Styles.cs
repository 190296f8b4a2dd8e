/*
 * Supplies the expander renderers for the style schemes. The default renderer fills the client
 * rectangle with the palette's window colour and paints the header path with a vertical gradient
 * and a border. The alternate renderer inherits all of that unchanged. The classic renderer
 * replaces only the header with a flat control-colour fill and no border.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.UI.WinForm.Controls
{
	public partial class NExpanderRenderer
	{
		// The renderers NExpander.Renderer picks for the Windows default scheme.
		internal static readonly NExpanderRenderer StyleXPRenderer = new NThemedExpanderRenderer();
		/// <summary>
		/// Reads Extended on each access instead of keeping a field of its own.
		/// </summary>
		internal static NExpanderRenderer StyleClassicRenderer { get { return Extended; } }
	}

	/// <summary>Default renderer: window-coloured body, gradient header with a border.</summary>
	internal class NDefaultExpanderRenderer : NExpanderRenderer
	{
		protected internal override void DrawBackground(Graphics g)
		{
			using (SolidBrush brush = new SolidBrush(m_Palette.m_ColorTable.m_Window.Color))
				g.FillRectangle(brush, GetClientRect());
		}

		protected internal override void DrawHeaderBackground(Graphics g)
		{
			Rectangle bounds = m_Expander.ElementBounds;
			// A gradient brush cannot be built on an empty rectangle, so a zero-sized header draws
			// nothing.
			if (bounds.Width <= 0 || bounds.Height <= 0)
				return;
			// The gradient spans ElementBounds while the fill follows m_HeaderPath, so the path is
			// shaded by where it sits inside those bounds.
			using (LinearGradientBrush brush = new LinearGradientBrush(bounds, m_Palette.m_ColorTable.m_ControlGradientBegin.Color, m_Palette.m_ColorTable.m_ControlGradientEnd.Color, LinearGradientMode.Vertical))
				g.FillPath(brush, m_HeaderPath);
			using (Pen pen = new Pen(m_Palette.m_ColorTable.m_Border.Color))
				g.DrawPath(pen, m_HeaderPath);
		}
	}

	/// <summary>Renderer of the Office-like schemes.</summary>
	internal class NAlternateExpanderRenderer : NDefaultExpanderRenderer
	{
	}

	/// <summary>Renderer for the classic Windows scheme: flat control-coloured header.</summary>
	internal class NExtendedExpanderRenderer : NDefaultExpanderRenderer
	{
		protected internal override void DrawHeaderBackground(Graphics g)
		{
			// A solid brush needs no bounds, so no size check is made here; no border pen is drawn
			// either.
			using (SolidBrush brush = new SolidBrush(m_Palette.m_ColorTable.m_Control.Color))
				g.FillPath(brush, m_HeaderPath);
		}
	}
}
