using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// One colour entry of NColorTable: a default colour and a custom one; IsDefault tells which
	/// of the two Color gives. Light, Dark and GetGrayed are shades of the colour in use.
	/// </summary>
	[Serializable]
	public class NColorInfo
	{
		public NColorInfo()
		{
			m_DefaultColor = Color.Empty;
			m_CustomColor = Color.Empty;
			m_IsDefault = true;
		}

		public Color Color
		{
			get { return m_IsDefault ? m_DefaultColor : m_CustomColor; }
		}
		public Color CustomColor
		{
			get { return m_CustomColor; }
			set { m_CustomColor = value; }
		}
		public Color DefaultColor
		{
			get { return m_DefaultColor; }
			set { m_DefaultColor = value; }
		}
		public bool IsDefault
		{
			get { return m_IsDefault; }
			set { m_IsDefault = value; }
		}
		public Color Light
		{
			get { return ControlPaint.Light(Color); }
		}
		public Color LightLight
		{
			get { return ControlPaint.LightLight(Color); }
		}
		public Color Dark
		{
			get { return ControlPaint.Dark(Color); }
		}
		public Color DarkDark
		{
			get { return ControlPaint.DarkDark(Color); }
		}
		/// <summary>
		/// The gray of the colour in use, made lighter by a negative amount and darker by a positive one.
		/// </summary>
		public Color GetGrayed(int amount)
		{
			Color c = Color;
			int gray = (int)(c.R * 0.3 + c.G * 0.59 + c.B * 0.11) - amount;
			gray = Math.Max(0, Math.Min(255, gray));
			return Color.FromArgb(c.A, gray, gray, gray);
		}

		Color m_DefaultColor;
		Color m_CustomColor;
		bool m_IsDefault;
	}
}
