// Stand-in for the outside Nevron.GraphicsCore style members used by Nevron.UI (the style types themselves
// are in ../NStyles.cs): a stroke made from a width and colour, and the pen it draws with.
using System.Drawing;

namespace Nevron.GraphicsCore
{
	public partial class NStrokeStyle
	{
		public NStrokeStyle()
		{
		}

		public NStrokeStyle(float width, Color color)
		{
			Width = new NLength(width);
			Color = color;
		}

		public Pen CreatePen()
		{
			return CreatePen(new NLengthConverter());
		}
	}

	public partial class NImageFiltersStyle
	{
	}

	public partial class NStringFormatStyle
	{
	}
}
