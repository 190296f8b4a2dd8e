// Stand-in for the outside Nevron.Chart enumerations: the values the program uses. Where the program's two
// versions spell one setting two ways, both names are given the same value.
using System;

namespace Nevron.Chart
{
	public enum StandardAxis { PrimaryY = 0, SecondaryY = 1, PrimaryX = 2, Depth = 3 }
	public enum SeriesType { Line }
	public enum MultiLineMode { Series }
	public enum DataSeriesMask { Values = 1, XValues = 2, Value = Values, DataPoint = XValues }
	public enum ChartElement { None, DataPoint }
	public enum DataPointValue { X }
	public enum PredefinedProjection { Orthogonal }
	public enum BoundsMode { Stretch }
	public enum ChartWallType { Back, Floor, Left }
	public enum AxisScaleMode { Dimension }
	public enum LegendMode { Automatic }
	public enum PredefinedLegendStyle { Right, Bottom }
	public enum AxisValueSnapMode { None = 0, Disabled = None }
	public enum RulerPagingMode { ClassicMode, Automatic }
	[Flags]
	public enum MouseAction { Down = 1, Move = 2, Up = 4 }
}
