/*
 * Declares a layout engine that adds nothing beyond its NLayoutEngine base.
 */
namespace Nevron.UI
{
	#region NFlowLayoutEngine
	public class NFlowLayoutEngine : NLayoutEngine
	{
		#region Constructors

		public NFlowLayoutEngine()
		{
		}

		#endregion
	}
	#endregion
}
