/*
 * Returns the length of its one vector argument as a double at any index; the node itself is a
 * scalar of size -1.
 */
namespace Nevron.Chart.Functions
{
	internal class SizeFunction : FunctionBase
	{
		public override object GetAt(int index)
		{
			return (double)Arguments[0].GetResultSize();
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(1);
			CheckArgumentType(0, ResultType.Vector);
		}
		public override int GetResultSize()
		{
			return -1;
		}
		public override ResultType ResultType
		{
			get
			{
				return ResultType.Number;
			}
		}
	}
}
