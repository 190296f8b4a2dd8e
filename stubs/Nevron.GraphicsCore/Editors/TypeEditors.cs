// Stand-in for the outside Nevron.GraphicsCore types that the editors' type editors (004: stroke style
// and line pattern, interactivity style, image filters) edit: the 16-bit line patterns and the stroke
// members they set, a length converter of a given resolution, the interactivity attributes (with a blank
// type icon, Interactivity.ico) and their collection, and the image filters. They keep the values set
// on them and clone deeply (NAttribute).
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.GraphicsCore
{
	/// <summary>A line pattern: bit i set means pixel i of each run of 16 is drawn.</summary>
	public enum LinePattern
	{
		DashStyleSolid = 0xFFFF,
		DashStyleDash = 0x00FF,
		DashStyleDot = 0x5555,
		DashStyleDashDot = 0x13FF,
		DashStyleDashDotDot = 0x12FF
	}

	public partial class NStrokeStyle
	{
		public LinePattern Pattern { get; set; } = LinePattern.DashStyleSolid;
		/// <summary>How many pixels each bit of the pattern stands for.</summary>
		public ushort Factor { get; set; } = 1;
		public LineJoin LineJoin { get; set; } = LineJoin.Miter;
		public DashCap DashCap { get; set; } = DashCap.Flat;

		/// <summary>A pen of the style's colour, width (through the converter), join, cap and pattern.</summary>
		public Pen CreatePen(NLengthConverter converter)
		{
			Pen pen = new Pen(Color, converter.ConvertNLengthToLength(Width));
			pen.LineJoin = LineJoin;
			pen.DashCap = DashCap;
			if (Pattern != LinePattern.DashStyleSolid)
				pen.DashPattern = GetDashPattern((int)Pattern, Factor, pen.Width);
			return pen;
		}

		// the runs of set and clear bits as GDI+ dash lengths (in pen widths), starting with a set run
		static float[] GetDashPattern(int pattern, int factor, float penWidth)
		{
			ArrayList runs = new ArrayList();
			int start = 0;
			while (start < 16 && ((pattern >> start) & 1) == 0)
				start++;
			if (start == 16)
				throw new ArgumentException("The line pattern draws nothing.");
			bool on = true;
			int run = 0;
			for (int i = 0; i < 16; i++)
			{
				bool bit = ((pattern >> ((start + i) % 16)) & 1) != 0;
				if (bit != on)
				{
					runs.Add((float)run * factor / Math.Max(1f, penWidth));
					run = 0;
					on = bit;
				}
				run++;
			}
			runs.Add((float)run * factor / Math.Max(1f, penWidth));
			if (runs.Count % 2 == 1)
				runs.Add(0.0001f);
			return (float[])runs.ToArray(typeof(float));
		}
	}

	/// <summary>A device resolution in dots per inch.</summary>
	public partial struct NResolution
	{
		public NResolution(int dpiX, int dpiY)
		{
			DpiX = dpiX;
			DpiY = dpiY;
		}

		public int DpiX;
		public int DpiY;
	}

	public partial class NLengthConverter
	{
		public NLengthConverter()
		{
		}

		public NLengthConverter(NResolution resolution)
		{
			Resolution = resolution;
		}

		public NResolution Resolution;
	}

	public enum InteractivityAttributeType
	{
		Tooltip,
		Cursor,
		UrlLink,
		CustomMapAreaAttribute,
		CustomScript
	}

	/// <summary>One kind of interactivity (a tooltip, a cursor, a link, ...) of a drawn element; the kinds share one type icon.</summary>
	[Serializable]
	[NIcon("Interactivity.ico")]
	public abstract partial class NInteractivityAttribute : NAttribute
	{
		public abstract InteractivityAttributeType AttributeType { get; }
	}

	[Serializable]
	public partial class NTooltipAttribute : NInteractivityAttribute
	{
		public string Text { get; set; } = "";
		public override InteractivityAttributeType AttributeType { get { return InteractivityAttributeType.Tooltip; } }
	}

	[Serializable]
	public partial class NCursorAttribute : NInteractivityAttribute
	{
		public override InteractivityAttributeType AttributeType { get { return InteractivityAttributeType.Cursor; } }
	}

	[Serializable]
	public partial class NUrlLinkAttribute : NInteractivityAttribute
	{
		public string Url { get; set; } = "";
		public override InteractivityAttributeType AttributeType { get { return InteractivityAttributeType.UrlLink; } }
	}

	[Serializable]
	public partial class NCustomMapAreaAttribute : NInteractivityAttribute
	{
		public string Attribute { get; set; } = "";
		public override InteractivityAttributeType AttributeType { get { return InteractivityAttributeType.CustomMapAreaAttribute; } }
	}

	[Serializable]
	public partial class NCustomScriptAttribute : NInteractivityAttribute
	{
		public string Script { get; set; } = "";
		public override InteractivityAttributeType AttributeType { get { return InteractivityAttributeType.CustomScript; } }
	}

	[Serializable]
	public partial class NInteractivityAttributeCollection : CollectionBase, ICloneable
	{
		public object this[int index]
		{
			get { return List[index]; }
			set { List[index] = value; }
		}

		public int Add(NInteractivityAttribute attribute)
		{
			return List.Add(attribute);
		}

		public object Clone()
		{
			return NReflector.DeepClone(this);
		}
	}

	public partial class NInteractivityStyle
	{
		public NInteractivityAttributeCollection InteractivityAttributes { get; set; } = new NInteractivityAttributeCollection();
	}

	/// <summary>A filter applied to the image of a drawn element.</summary>
	[Serializable]
	public abstract partial class NImageFilter : NAttribute
	{
	}

	[Serializable]
	public partial class NBlurImageFilter : NImageFilter
	{
		public int Radius { get; set; } = 2;
	}

	[Serializable]
	public partial class NGlowImageFilter : NImageFilter
	{
		public Color Color { get; set; } = Color.Yellow;
		public int Depth { get; set; } = 5;
	}

	[Serializable]
	public partial class NLightingImageFilter : NImageFilter
	{
		public float Intensity { get; set; } = 1;
	}

	[Serializable]
	public partial class NBevelAndEmbossImageFilter : NImageFilter
	{
		public int Depth { get; set; } = 3;
	}

	public partial class NImageFiltersStyle
	{
		/// <summary>The filters, applied in order.</summary>
		public ArrayList Filters { get; set; } = new ArrayList();
	}
}
