/*
 * Static color helpers for channel blending and interpolation, brightness tweaks, ControlPaint
 * shade wrappers, two caption gradient colors read through user32, and HSL conversion. The HSL
 * routines use floats from 0 to 1: ColorToHSL splits a color, HLStoRGB rebuilds it using HueToRGB
 * for each channel, and SetLuminance chains the two. The only shared state is the grayscale table
 * built by the static constructor.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Permissions;

using System.Runtime.InteropServices;

using Nevron.GraphicsCore;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NColorHelper.
	/// </summary>
	public class NColorHelper
	{
		#region Constructors
		/// <summary>
		/// Index i holds the opaque gray with R = G = B = i, so entry 128 is (128,128,128).
		/// </summary>
		static NColorHelper()
		{
			NColorHelper.GrayscaleColors = new Color[256];

			for (int i = 0; i < 256; i++)
				NColorHelper.GrayscaleColors[i] = Color.FromArgb(i, i, i);
		}
		#endregion

		#region Methods
		/// <summary>
		/// Finds the known color which matches the specified color
		/// </summary>
		public static Color KnownColorFromArgb(Color c)
		{
			// Colors that already have a known, named or system identity are returned as they are.
			// Other colors are compared against each KnownColor in enumeration order, and the
			// first one with equal R, G, B and A wins. If nothing matches, the input is returned.
			if(c.IsKnownColor || c.IsNamedColor || c.IsSystemColor)
				return c;
			Color	color;

			foreach(KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				color = Color.FromKnownColor(knownColor);
				if(AreEqual(c, color, true))
				{
					return color;
				}
			}
			return c;
		}
		/// <summary>
		/// Performs exchange effect color transparency of defined alpha channel value
		/// against the base color
		/// </summary>
		public static Color CalculateColor(Color front, Color back, int alpha)
		{
			// Solid color obtained from 2 colors with alpha applied 
			float frontRed = front.R;
			float frontGreen = front.G;
			float frontBlue = front.B;
			float backRed = back.R;
			float backGreen = back.G;
			float backBlue = back.B;
   	
			// For each channel, front is weighted by alpha/255 and back by (255-alpha)/255, then
			// truncated to a byte. For example, R 200 over 100 at alpha 128 gives 150.19, which is
			// stored as 150. The result is opaque.
			float factRed = frontRed * alpha/255f + backRed  * ((255-alpha)/255f);
			float factGreen = frontGreen * alpha/255f + backGreen  * ((255-alpha)/255f);
			float factBlue = frontBlue * alpha/255f + backBlue  * ((255-alpha)/255f);

			byte newRed = (byte)factRed;
			byte newGreen = (byte)factGreen;
			byte newBlue = (byte)factBlue;
      
			return Color.FromArgb(255, newRed,newGreen,newBlue);
		}

		/// <summary>
		/// Calculates an interpolated Color between the two Colors passed in.
		/// </summary>
		public static Color InterpolateColors(Color color1, Color color2, float percentage)
		{
			int	R1 = color1.R;
			int	G1 = color1.G;
			int	B1 = color1.B;
			
			int	R2 = color2.R;
			int	G2 = color2.G;
			int	B2 = color2.B;

			// A percentage of 0 gives color1 and 1 gives color2. Convert.ToByte rounds, and it
			// throws OverflowException when a result falls outside 0–255. The alpha of the inputs
			// is dropped.
			byte	newR = Convert.ToByte(R1 + (R2 - R1) * percentage);
			byte	newG = Convert.ToByte(G1 + (G2 - G1) * percentage);
			byte	newB = Convert.ToByte(B1 + (B2 - B1) * percentage);

			return Color.FromArgb(newR, newG, newB);
		}

		public static Color AdjustColor(Color c1, Color c2, float percent)
		{
			float b1,b2;
				
			// When c2 is brighter than c1's brightness minus percent, c2 is pulled 14% toward
			// black, so a channel of 200 becomes 172.
			b1 = c1.GetBrightness();
			b2 = c2.GetBrightness();

			// tweak the hot bar highlight for light background colors
			if (b2 > (b1 - percent))
				c2 = InterpolateColors(c2, Color.Black, 0.14f);

			return c2;
		}

		public static Color IncreaseBrightness(Color color1, int level)
		{
			int	R1 = color1.R;
			int	G1 = color1.G;
			int	B1 = color1.B;

			int	newR1 = System.Math.Abs(R1 + level);
			int	newG1 = System.Math.Abs(G1 + level);
			int	newB1 = System.Math.Abs(B1 + level);

			// Sums above 255 are clamped so Convert.ToByte cannot overflow; for example, 240 + 30
			// gives 255.
			if (newR1 > byte.MaxValue)
			{
				newR1 = byte.MaxValue;
			}
			if (newG1 > byte.MaxValue)
			{
				newG1 = byte.MaxValue;
			}
			if (newB1 > byte.MaxValue)
			{
				newB1 = byte.MaxValue;
			}
						
			byte	newR = Convert.ToByte(newR1);
			byte	newG = Convert.ToByte(newG1);
			byte	newB = Convert.ToByte(newB1);

			return Color.FromArgb(newR, newG, newB);
		}

		public static Color ToGrayScale(Color value, float brightness)
		{
			int	g = (byte)(brightness * byte.MaxValue);
			int	R1 = g;
			int	G1 = g;
			return Color.FromArgb(g, R1, G1);
		}

		public static Color Light(Color c)
		{
			return ControlPaint.Light(c,0.4f);
		}
		public static Color LightLight(Color c)
		{
			return ControlPaint.LightLight(c);
		}
		
		public static Color Dark(Color c)
		{
			return ControlPaint.Dark(c, 0.2f);
		}

		public static Color DarkDark (Color c)
		{
			return ControlPaint.Dark(c, 0.6f);
		}
		#endregion

		#region Properties
		/// <summary>
		/// FromWin32 converts the COLORREF returned by GetSysColor. On systems older than Windows
		/// 2000, as reported by NEnvironment, Color.Empty is returned instead.
		/// </summary>
		public static Color ActiveCaptionGradient
		{
			get
			{
				if(NEnvironment.IsWin2KOrLater)
				{
					return ColorTranslator.FromWin32(GetSysColor(27));
				}
				return Color.Empty;
			}
		}

		public static Color InactiveCaptionGradient
		{
			get
			{
				if(NEnvironment.IsWin2KOrLater)
				{
					return ColorTranslator.FromWin32(GetSysColor(28));
				}
				return Color.Empty;
			}
		}
		#endregion

		#region Internal Methods
		/// <summary>
		/// Calculate whether 2 colors are equal. If compareAlpha is set to false the alpha channel is ignored
		/// </summary>
		public static bool AreEqual(Color c1, Color c2, bool compareAlpha)
		{
			// Only the channel bytes are compared, unlike Color.Equals, so a named color and an
			// unnamed color with the same ARGB are equal here.
			if(!compareAlpha)
				return c1.R == c2.R && c1.G == c2.G && c1.B == c2.B;
		
			return c1.R == c2.R && c1.G == c2.G && c1.B == c2.B && c1.A == c2.A;
		}
		#endregion

		#region Internal Static data
		public static Color[] GrayscaleColors;
		#endregion

		#region Win32 Interop
		[DllImport("user32.dll")]
		private static extern int GetSysColor(int nIndex);
		#endregion

		#region Structures
		public struct RGB
		{
			public int	Red;
			public int	Green;
			public int	Blue;

			public RGB(int R, int G, int B)
			{
				Red = R;
				Green = G;
				Blue = B;
			}
		}

		public struct HSL
		{
			public float	Hue;
			public float	Saturation;
			public float	Luminance;

			public HSL(int hue, int sat, int lum)
			{
				Hue = hue;
				Saturation = sat;
				Luminance = lum;
			}
		}
		#endregion

		#region HLS explicit conversion routines
		/// <summary>
		/// h is wrapped once into 0–1. In the first sixth the value ramps from m1 to m2, up to one
		/// half it stays at m2, up to two thirds it ramps back, and the rest is m1.
		/// </summary>
		public static float HueToRGB(float m1, float m2, float h)
		{
			if ( h < 0 ) h++;
			if ( h > 1 ) h--;
			
			if ( 6 * h < 1) return (m1 + (m2-m1)*h*6);
			if ( (2 * h) < 1) return m2;
			if ( (3 * h) < 2) return (m1 + (m2-m1) * (2.0f/3.0f-h) * 6);

			return m1;
		}

		/// <summary>
		/// Converts hue, luminance and saturation values to a color
		/// </summary>
		/// <param name="H">H from 0 to 1</param>
		/// <param name="L">L from 0 to 1</param>
		/// <param name="S">S from 0 to 1</param>
		/// <returns></returns>
		public static Color HLStoRGB(float H, float L, float S)
		{
			float r,g,b;

			// Zero saturation gives a gray whose channels all equal L. For example, H 0, L 0.5, S
			// 1 gives t2 1 and t1 0, and the channels come out as 1, 0 and about 0, which is
			// (255,0,0); the byte casts truncate.
			if ( S == 0)
			{
				b = g = r = L;
			}
			else
			{
				float t2 = 0.0f;
				if( L <= 0.5f)
					t2 = L*(1+S);
				else
					t2 = L + S - L*S;

				float t1 = 2*L - t2;
				r = HueToRGB(t1,t2,(H + 1.0f/3.0f));
				g = HueToRGB(t1,t2,H);
				b = HueToRGB(t1,t2,(H - 1.0f/3.0f));
			}

			return Color.FromArgb((byte)(r*255), (byte)(g*255), (byte)(b*255));
		}

		public static void ColorToHSL(Color c, ref float hue, ref float sat, ref float lum)
		{
			float min, max, delta;

			float red   = c.R;
			red			/= 255.0f;
			float green = c.G;
			green		/= 255.0f;
			float blue  = c.B;
			blue		/= 255.0f;

			max = Math.Max( red, Math.Max(green, blue));
			min = Math.Min( red, Math.Min(green, blue));

			lum = (max + min) / 2.0f;

			if ( max == min )
			{
				sat = hue = 0.0f;
				return;
			}

			if ( lum < 0.5 )
				sat = (max - min) / (max + min);
			else
				sat = (max - min) / (2.0f - max - min);

			delta = max - min;

			// The largest channel picks the hue sector, which runs from -1 to 5; it is then
			// divided by 6 and wrapped into 0–1. Pure red gives lum 0.5, sat 1 and hue 0.
			if ( red == max )
				hue = ( green - blue ) / delta;
			else if ( green == max )
				hue = 2 + ( blue - red ) / delta;
			else
				hue = 4 + ( red - green ) / delta;
	
			hue = hue / 6.0f;

			if ( hue < 0.0f )
				hue += 1.0f;
		}
		#endregion

		#region Extra Helper routines

		/// <summary>
		/// Hue and saturation are kept. The rebuilt color is opaque, so the input alpha is lost.
		/// </summary>
		public static void SetLuminance(ref Color c, float luminance)
		{
			float hue, sat, lum;

			hue = sat = lum = 0.0f;

			ColorToHSL(c, ref hue, ref sat, ref lum);
			c = HLStoRGB(hue, luminance, sat);
		}
		#endregion
	}
}
