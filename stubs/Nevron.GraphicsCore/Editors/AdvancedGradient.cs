// Stand-in for the outside Nevron.GraphicsCore advanced gradient fill and material style that the editors (004)
// edit: an advanced gradient is a background colour with gradient points, each blending its colour over what lies
// beneath by its intensity and shape; it renders itself plainly with GDI+. The material keeps its four colours and
// its shininess.
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace Nevron.GraphicsCore
{
	/// <summary>The colour sets of the predefined advanced gradients, in the order the fill editor lists them.</summary>
	public enum AdvancedGradientScheme
	{
		WhiteOnBlack,
		WhiteOnRed,
		WhiteOnGreen,
		WhiteOnBlue,
		Red,
		Green,
		Blue,
		Sunset,
		NightFall1,
		NightFall2,
		Ocean1,
		Ocean2,
		Ocean3,
		Ocean4,
		CalmWater1,
		CalmWater2,
		Desert1,
		Desert2,
		Fire1,
		Fire2,
		Fog1,
		Fog2,
		Mahogany1,
		Mahogany2,
		/// <summary>The first scheme.</summary>
		GradientStyle1 = WhiteOnBlack
	}

	/// <summary>The shape of the area a gradient point lights: its colour fades out towards the shape's edge.</summary>
	public enum AGPointShape
	{
		Circle,
		Rectangle,
		Rhombus
	}

	/// <summary>A point of an advanced gradient: its position in percent of the filled area (0-100), the angle the
	/// shape is turned by (degrees), and its intensity, the reach of its colour in percent of the area's larger side.</summary>
	[Serializable]
	public class NAdvancedGradientPoint
	{
		public NAdvancedGradientPoint() : this(Color.White, 50, 50, 0, 50, AGPointShape.Circle)
		{
		}

		public NAdvancedGradientPoint(Color color, float x, float y, float angle, float intensity, AGPointShape shape)
		{
			Color = color;
			X = x;
			Y = y;
			Angle = angle;
			Intensity = intensity;
			Shape = shape;
		}

		public Color Color { get; set; }
		public float X { get; set; }
		public float Y { get; set; }
		public float Angle { get; set; }
		public float Intensity { get; set; }
		public AGPointShape Shape { get; set; }

		public override bool Equals(object obj)
		{
			NAdvancedGradientPoint other = obj as NAdvancedGradientPoint;
			return other != null && other.Color.ToArgb() == Color.ToArgb() && other.X == X && other.Y == Y
				&& other.Angle == Angle && other.Intensity == Intensity && other.Shape == Shape;
		}

		public override int GetHashCode()
		{
			return Color.ToArgb() ^ X.GetHashCode() ^ (Y.GetHashCode() << 1) ^ (int)Shape;
		}

		/// <summary>How much of the point's colour covers the pixel at (px, py) of a w by h area: 1 at the point,
		/// falling linearly to 0 at its reach.</summary>
		internal float Weight(float px, float py, int w, int h)
		{
			float reach = Intensity / 100f * Math.Max(w, h);
			if (reach <= 0)
				return 0;
			float dx = px - X / 100f * w;
			float dy = py - Y / 100f * h;
			double a = -Angle * Math.PI / 180;
			float rx = (float)(dx * Math.Cos(a) - dy * Math.Sin(a));
			float ry = (float)(dx * Math.Sin(a) + dy * Math.Cos(a));
			float d;
			switch (Shape)
			{
				case AGPointShape.Rectangle:
					d = Math.Max(Math.Abs(rx), Math.Abs(ry));
					break;
				case AGPointShape.Rhombus:
					d = Math.Abs(rx) + Math.Abs(ry);
					break;
				default:
					d = (float)Math.Sqrt(rx * rx + ry * ry);
					break;
			}
			return Math.Max(0, 1 - d / reach);
		}
	}

	/// <summary>A fill of a background colour with gradient points blended over it, one after the other.</summary>
	[Serializable]
	public partial class NAdvancedGradientFillStyle : NTextureFillStyle
	{
		public NAdvancedGradientFillStyle()
		{
			BackgroundColor = Color.Black;
			m_Points = new ArrayList();
			m_Points.Add(new NAdvancedGradientPoint());
		}

		/// <summary>The predefined gradient number variant (0-14) of a scheme: the scheme gives the colours, the
		/// variant where the points stand.</summary>
		public NAdvancedGradientFillStyle(AdvancedGradientScheme scheme, int variant)
		{
			Color[] colors = s_SchemeColors[(int)scheme % s_SchemeColors.Length];
			BackgroundColor = colors[0];
			m_Points = new ArrayList();
			float[] layout = s_Variants[Math.Abs(variant) % s_Variants.Length];
			for (int i = 0; i + 3 < layout.Length; i += 4)
				m_Points.Add(new NAdvancedGradientPoint(colors[1], layout[i], layout[i + 1], 0, layout[i + 2], (AGPointShape)(int)layout[i + 3]));
		}

		public Color BackgroundColor { get; set; }

		/// <summary>The gradient points (NAdvancedGradientPoint), painted in order.</summary>
		public ArrayList Points
		{
			get { return m_Points; }
		}

		public override bool Equals(object obj)
		{
			NAdvancedGradientFillStyle other = obj as NAdvancedGradientFillStyle;
			if (other == null || other.BackgroundColor.ToArgb() != BackgroundColor.ToArgb() || other.m_Points.Count != m_Points.Count)
				return false;
			for (int i = 0; i < m_Points.Count; i++)
			{
				if (!Equals(m_Points[i], other.m_Points[i]))
					return false;
			}
			return true;
		}

		public override int GetHashCode()
		{
			return BackgroundColor.ToArgb() ^ m_Points.Count;
		}

		public override bool IsTransparent()
		{
			if (BackgroundColor.A != 0)
				return false;
			foreach (NAdvancedGradientPoint point in m_Points)
			{
				if (point.Color.A != 0 && point.Intensity > 0)
					return false;
			}
			return true;
		}

		public override Brush CreateBrush(RectangleF bounds)
		{
			int w = Math.Max(1, (int)Math.Ceiling(bounds.Width));
			int h = Math.Max(1, (int)Math.Ceiling(bounds.Height));
			TextureBrush brush = new TextureBrush(Render(w, h), WrapMode.Tile);
			brush.TranslateTransform(bounds.X, bounds.Y);
			return brush;
		}

		/// <summary>The gradient as a w by h bitmap: per pixel, the background colour with each point's colour
		/// blended over it by the point's weight there.</summary>
		Bitmap Render(int w, int h)
		{
			int[] argb = new int[w * h];
			for (int y = 0; y < h; y++)
			{
				for (int x = 0; x < w; x++)
				{
					float a = BackgroundColor.A, r = BackgroundColor.R, g = BackgroundColor.G, b = BackgroundColor.B;
					foreach (NAdvancedGradientPoint point in m_Points)
					{
						float k = point.Weight(x + 0.5f, y + 0.5f, w, h);
						if (k <= 0)
							continue;
						a += (point.Color.A - a) * k;
						r += (point.Color.R - r) * k;
						g += (point.Color.G - g) * k;
						b += (point.Color.B - b) * k;
					}
					argb[y * w + x] = ((int)(a + 0.5f) << 24) | ((int)(r + 0.5f) << 16) | ((int)(g + 0.5f) << 8) | (int)(b + 0.5f);
				}
			}
			Bitmap bitmap = new Bitmap(w, h, PixelFormat.Format32bppArgb);
			BitmapData data = bitmap.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
			for (int y = 0; y < h; y++)
				Marshal.Copy(argb, y * w, new IntPtr(data.Scan0.ToInt64() + (long)y * data.Stride), w);
			bitmap.UnlockBits(data);
			return bitmap;
		}

		ArrayList m_Points;

		// per scheme: background colour, point colour
		static readonly Color[][] s_SchemeColors =
		{
			new[] { Color.Black, Color.White },
			new[] { Color.FromArgb(160, 0, 0), Color.White },
			new[] { Color.FromArgb(0, 120, 0), Color.White },
			new[] { Color.FromArgb(0, 0, 160), Color.White },
			new[] { Color.FromArgb(64, 0, 0), Color.Red },
			new[] { Color.FromArgb(0, 64, 0), Color.Lime },
			new[] { Color.FromArgb(0, 0, 64), Color.Blue },
			new[] { Color.FromArgb(40, 20, 80), Color.Orange },
			new[] { Color.FromArgb(10, 10, 40), Color.FromArgb(90, 90, 170) },
			new[] { Color.Black, Color.FromArgb(60, 60, 140) },
			new[] { Color.Navy, Color.Aqua },
			new[] { Color.FromArgb(0, 40, 80), Color.FromArgb(0, 160, 200) },
			new[] { Color.FromArgb(0, 60, 60), Color.Turquoise },
			new[] { Color.MidnightBlue, Color.LightSkyBlue },
			new[] { Color.SteelBlue, Color.LightCyan },
			new[] { Color.CadetBlue, Color.White },
			new[] { Color.Peru, Color.LightYellow },
			new[] { Color.SaddleBrown, Color.Khaki },
			new[] { Color.DarkRed, Color.Yellow },
			new[] { Color.Black, Color.OrangeRed },
			new[] { Color.Gray, Color.WhiteSmoke },
			new[] { Color.DimGray, Color.Gainsboro },
			new[] { Color.FromArgb(60, 20, 10), Color.FromArgb(190, 90, 50) },
			new[] { Color.FromArgb(40, 10, 0), Color.Chocolate }
		};

		// per variant: x, y, intensity, shape of each point
		static readonly float[][] s_Variants =
		{
			new float[] { 50, 50, 70, 0 },
			new float[] { 0, 0, 100, 0 },
			new float[] { 100, 0, 100, 0 },
			new float[] { 0, 100, 100, 0 },
			new float[] { 100, 100, 100, 0 },
			new float[] { 50, 0, 80, 0 },
			new float[] { 50, 100, 80, 0 },
			new float[] { 0, 50, 80, 0 },
			new float[] { 100, 50, 80, 0 },
			new float[] { 50, 50, 60, 1 },
			new float[] { 50, 50, 70, 2 },
			new float[] { 25, 25, 50, 0, 75, 75, 50, 0 },
			new float[] { 75, 25, 50, 0, 25, 75, 50, 0 },
			new float[] { 0, 50, 60, 0, 100, 50, 60, 0 },
			new float[] { 0, 0, 50, 0, 100, 0, 50, 0, 0, 100, 50, 0, 100, 100, 50, 0 }
		};
	}

	/// <summary>A colour of a material.</summary>
	[Serializable]
	public class NMaterialColor
	{
		public NMaterialColor(Color color)
		{
			Color = color;
		}

		public Color Color { get; set; }
	}

	/// <summary>How a filled surface answers light in 3D: the colours it reflects of ambient, diffuse and specular
	/// light, the colour it gives off itself, and how sharp its highlight is (shininess, 0-128).</summary>
	[Serializable]
	public class NMaterialStyle
	{
		public NMaterialStyle()
		{
			Ambient = new NMaterialColor(Color.FromArgb(51, 51, 51));
			Diffuse = new NMaterialColor(Color.FromArgb(204, 204, 204));
			Specular = new NMaterialColor(Color.Black);
			Emissive = new NMaterialColor(Color.Black);
		}

		public NMaterialColor Ambient { get; private set; }
		public NMaterialColor Diffuse { get; private set; }
		public NMaterialColor Specular { get; private set; }
		public NMaterialColor Emissive { get; private set; }
		public float Shininess { get; set; }
	}

	public partial class NFillStyle
	{
		/// <summary>The material the fill has when it is drawn lit in 3D.</summary>
		public NMaterialStyle m_MaterialStyle = new NMaterialStyle();
	}
}
