namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Arguments are high, low and close vectors plus a numeric period; the result length is the
	/// shortest of the three vectors.
	/// </summary>
	internal class HighLowFunction : VectorFunction
	{
		public override void ValidateArguments()
		{
			CheckArgumentCount(4);

			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Vector);
			CheckArgumentType(2, ResultType.Vector);
			CheckArgumentType(3, ResultType.Number);
		}
		public override int GetResultSize()
		{
			return GetMinSize(0, 1, 2);
		}
	}
}
