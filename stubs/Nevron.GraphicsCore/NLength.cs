// Stand-in for the outside Nevron.GraphicsCore lengths and geometry: a length is a value in a measurement
// unit (pixels, points or percent of the parent); points, sizes and rectangles are built from them.
namespace Nevron.GraphicsCore
{
	public partial class NMeasurementUnit
	{
		protected NMeasurementUnit(string name)
		{
			Name = name;
		}

		public string Name { get; }
		public override string ToString() { return Name; }
	}

	public partial class NGraphicsUnit : NMeasurementUnit
	{
		public static readonly NGraphicsUnit Pixel = new NGraphicsUnit("Pixel");
		public static readonly NGraphicsUnit Point = new NGraphicsUnit("Point");

		protected NGraphicsUnit(string name) : base(name)
		{
		}
	}

	public partial class NRelativeUnit : NMeasurementUnit
	{
		public static readonly NRelativeUnit ParentPercentage = new NRelativeUnit("ParentPercentage");

		protected NRelativeUnit(string name) : base(name)
		{
		}
	}

	public partial struct NLength
	{
		public NLength(float value, NMeasurementUnit unit)
		{
			Value = value;
			MeasurementUnit = unit;
		}

		public float Value { get; set; }
		public NMeasurementUnit MeasurementUnit { get; set; }

		/// <summary>The length in pixels; a percentage is taken of the parent's length.</summary>
		public float ToPixels(float parentLength)
		{
			if (MeasurementUnit == NRelativeUnit.ParentPercentage)
				return Value * parentLength / 100f;
			if (MeasurementUnit == NGraphicsUnit.Point)
				return Value * 96f / 72f;
			return Value;
		}
	}

	public partial struct NPointL
	{
		public NPointL(NLength x, NLength y)
		{
			X = x;
			Y = y;
		}

		public NPointL(float x, float y) : this(new NLength(x, NGraphicsUnit.Pixel), new NLength(y, NGraphicsUnit.Pixel))
		{
		}

		public NLength X { get; set; }
		public NLength Y { get; set; }
	}

	public partial struct NSizeL
	{
		public NSizeL(NLength width, NLength height)
		{
			Width = width;
			Height = height;
		}

		public NLength Width { get; set; }
		public NLength Height { get; set; }
	}

	public partial struct NRectangleF
	{
		public NRectangleF(float x, float y, float width, float height)
		{
			X = x;
			Y = y;
			Width = width;
			Height = height;
		}

		public float X { get; set; }
		public float Y { get; set; }
		public float Width { get; set; }
		public float Height { get; set; }
	}
}
