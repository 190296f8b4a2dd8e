/*
 * Holds one NUIStyle reference in an internal field, nothing else.
 */
namespace Nevron.UI
{
	#region NStyleHolder
	internal class NStyleHolder
	{
		#region Constructors

		internal NStyleHolder()
		{
		}

		#endregion

		#region Fields

		internal NUIStyle m_Style;

		#endregion
	}
	#endregion
}
