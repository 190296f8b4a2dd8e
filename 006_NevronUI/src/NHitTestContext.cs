/*
 * An empty context type with one shared static Default instance.
 */
namespace Nevron.UI
{
	public class NHitTestContext
	{
		#region Constructors
		public NHitTestContext()
		{
		}
		#endregion

		#region Fields

		public static NHitTestContext Default = new NHitTestContext();

		#endregion
	}
}
