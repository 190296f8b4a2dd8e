using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The colour field of NColorPicker: hue runs left to right and saturation bottom to top, shown
	/// at half luminance. A click or drag picks hue and saturation; the colour is made with the
	/// luminance the picker's luminance bar sets, and ColorChanged tells of it.
	/// </summary>
	[ToolboxItem(false)]
	public class NColorPool : UserControl
	{
		public NColorPool()
		{
			SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.ResizeRedraw, true);

			m_fLuminance = 0.5f;
			m_Color = Color.Empty;
		}

		#region Properties and events

		[DefaultValue(0f)]
		public float Hue
		{
			get { return m_fHue; }
			set
			{
				m_fHue = Clamp(value);
				Invalidate();
			}
		}

		[DefaultValue(0f)]
		public float Saturation
		{
			get { return m_fSaturation; }
			set
			{
				m_fSaturation = Clamp(value);
				Invalidate();
			}
		}

		[DefaultValue(0.5f)]
		public float Luminance
		{
			get { return m_fLuminance; }
			set { m_fLuminance = Clamp(value); }
		}

		public Color Color
		{
			get { return m_Color; }
			set { SetColor(value, true); }
		}

		public event EventHandler ColorChanged;

		/// <summary>
		/// Takes hue and saturation from the colour; raises ColorChanged when asked to.
		/// </summary>
		public void SetColor(Color color, bool raiseEvent)
		{
			m_Color = color;
			if (!color.IsEmpty)
			{
				m_fHue = color.GetHue() / 360f;
				m_fSaturation = color.GetSaturation();
			}
			Invalidate();

			if (raiseEvent && ColorChanged != null)
				ColorChanged(this, EventArgs.Empty);
		}

		#endregion

		#region Colour space

		/// <summary>
		/// The colour of hue, luminance and saturation, each from 0 to 1.
		/// </summary>
		internal static Color HlsToRgb(float hue, float luminance, float saturation)
		{
			if (saturation == 0)
			{
				int gray = (int)Math.Round(luminance * 255);
				return Color.FromArgb(gray, gray, gray);
			}

			float q = luminance < 0.5f ? luminance * (1 + saturation) : luminance + saturation - luminance * saturation;
			float p = 2 * luminance - q;

			return Color.FromArgb(
				ToByte(HueToChannel(p, q, hue + 1f / 3)),
				ToByte(HueToChannel(p, q, hue)),
				ToByte(HueToChannel(p, q, hue - 1f / 3)));
		}

		static float HueToChannel(float p, float q, float t)
		{
			if (t < 0) t += 1;
			if (t > 1) t -= 1;
			if (t < 1f / 6) return p + (q - p) * 6 * t;
			if (t < 0.5f) return q;
			if (t < 2f / 3) return p + (q - p) * (2f / 3 - t) * 6;
			return p;
		}

		static int ToByte(float v)
		{
			return Math.Max(0, Math.Min(255, (int)Math.Round(v * 255)));
		}

		static float Clamp(float v)
		{
			return Math.Max(0f, Math.Min(1f, v));
		}

		#endregion

		#region Drawing and mouse

		protected override void OnPaint(PaintEventArgs e)
		{
			Rectangle r = ClientRectangle;
			if (r.Width <= 0 || r.Height <= 0)
				return;

			if (m_Field == null || m_Field.Size != r.Size)
			{
				if (m_Field != null)
					m_Field.Dispose();

				m_Field = new Bitmap(r.Width, r.Height, PixelFormat.Format32bppArgb);
				for (int x = 0; x < r.Width; x++)
				{
					for (int y = 0; y < r.Height; y++)
						m_Field.SetPixel(x, y, HlsToRgb((float)x / Math.Max(1, r.Width - 1), 0.5f, 1f - (float)y / Math.Max(1, r.Height - 1)));
				}
			}
			e.Graphics.DrawImageUnscaled(m_Field, 0, 0);

			// the cross at the picked hue and saturation
			int cx = (int)Math.Round(m_fHue * (r.Width - 1));
			int cy = (int)Math.Round((1f - m_fSaturation) * (r.Height - 1));
			e.Graphics.DrawLine(Pens.Black, cx - 5, cy, cx - 2, cy);
			e.Graphics.DrawLine(Pens.Black, cx + 2, cy, cx + 5, cy);
			e.Graphics.DrawLine(Pens.Black, cx, cy - 5, cx, cy - 2);
			e.Graphics.DrawLine(Pens.Black, cx, cy + 2, cx, cy + 5);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (e.Button == MouseButtons.Left)
				PickAt(e.Location);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (e.Button == MouseButtons.Left)
				PickAt(e.Location);
		}

		/// <summary>
		/// Picks hue and saturation at the point and makes the colour with the current luminance.
		/// </summary>
		internal void PickAt(Point pt)
		{
			Rectangle r = ClientRectangle;
			m_fHue = Clamp((float)pt.X / Math.Max(1, r.Width - 1));
			m_fSaturation = Clamp(1f - (float)pt.Y / Math.Max(1, r.Height - 1));
			m_Color = HlsToRgb(m_fHue, m_fLuminance, m_fSaturation);
			Invalidate();

			if (ColorChanged != null)
				ColorChanged(this, EventArgs.Empty);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && m_Field != null)
			{
				m_Field.Dispose();
				m_Field = null;
			}
			base.Dispose(disposing);
		}

		#endregion

		#region Fields

		internal Color m_Color;
		internal float m_fHue;
		internal float m_fSaturation;
		internal float m_fLuminance;
		Bitmap m_Field;

		#endregion
	}
}
