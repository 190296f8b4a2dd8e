using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Drawing2D;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A bar that manages the luminance values of the colors.
	/// </summary>
	[ToolboxBitmap(typeof(NLuminanceBar), "Resources.ToolboxBitmaps.NLuminanceBar.bmp")]
	[LicenseProvider(typeof(l11IIIII))]
	[Designer(typeof(NControlDesigner))]
	public class NLuminanceBar: NColorBar
	{
		#region Constructors/Destructor
		/// <summary>
		/// Default constructor.
		/// </summary>
		public NLuminanceBar()
		{
		}
		#endregion

		#region Overrides
		/// <summary>
		/// The gradient runs white, then the pure hue of m_Color at the middle, then black, so the
		/// position reads as lightness.
		/// </summary>
		protected internal override void DrawColorRect(Graphics g, Rectangle r)
		{
			LinearGradientMode gradMode;

			// choose the corresponding mode for the gradient
			if(this.m_Orientation == Orientation.Horizontal)
				gradMode = LinearGradientMode.Horizontal;
			else
				gradMode = LinearGradientMode.Vertical;

			// create gradient
            LinearGradientBrush gradBrush = new LinearGradientBrush(r, Color.White, Color.Black, gradMode);

			// get the current hue of the luminance

			float L = 0f, H = 0f, S = 0f;
			// Only H is used; the saturation and lightness of m_Color are replaced below.
			NColorHelper.ColorToHSL(this.m_Color, ref H, ref L, ref S);
			// create three color gradient
			ColorBlend cb = new ColorBlend(3);
			cb.Colors[0] = Color.White;
			// Full saturation (L argument) with lightness 0.5 gives the most vivid form of the hue
			// for the midpoint.
			cb.Colors[1] = NColorHelper.HLStoRGB(H, 0.5f, L);
			cb.Colors[2] = Color.Black;
			
			cb.Positions[0] = 0.0f;
			cb.Positions[1] = 0.50f;
			cb.Positions[2] = 1.0f;

			gradBrush.InterpolationColors = cb;			

			// draw the luminance band
			g.FillRectangle(gradBrush, r);

			// dispose canvas objects
			gradBrush.Dispose();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Rectangle colorBounds = this.GetColorRect();
			Rectangle thumbBounds = this.GetThumbRect();

			// draw the bar items
			e.Graphics.FillRectangle(SystemBrushes.Window, colorBounds);
			// Unlike the base bar, the whole channel is filled, not just up to the thumb.
			this.DrawColorRect(e.Graphics, colorBounds);
			this.DrawThumb(e.Graphics, thumbBounds);

			NPalette palette = NPaletteHelper.GetParentPalette(this);
			Pen pen = new Pen(Color.Black);
			if(palette == null)
				palette = NUIManager.Palette;

			pen.Color = palette.ColorTable.m_Border.Color;

			e.Graphics.DrawRectangle(pen, colorBounds);
			// dispose drawing objects
			pen.Dispose();
		}

		#endregion
	}
}
