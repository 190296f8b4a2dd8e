using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// Base class for functions that work on a window of the most recent values.
	/// </summary>
	internal class WindowedFunction : VectorFunction
	{
		#region Public Methods
		public WindowedFunction()
		{
			History = new RollingWindow();
		}
		public override void ValidateArguments()
		{
			CheckArgumentCount(2);
			CheckArgumentType(0, ResultType.Vector);
			CheckArgumentType(1, ResultType.Number);
		}
		/// <summary>
		/// An empty window size falls back to 1, and sizes below 1 are raised to 1.
		/// </summary>
		public override void Reset()
		{
			object objResult = Arguments[1].GetAt(0);
			if (objResult == DBNull.Value)
			{
				History.Init(1);
				return;
			}

			int nCount = Math.Max((int)(double)objResult, 1);
			History.Init(nCount);
		}
		#endregion

		#region Fields
		internal RollingWindow History;
		#endregion
	}
}
