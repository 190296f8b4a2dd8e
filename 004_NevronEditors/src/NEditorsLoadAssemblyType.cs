/*
 * Declares an empty public class with only a default constructor.
 */
namespace Nevron.Editors
{
	#region NEditorsLoadAssemblyType
	public class NEditorsLoadAssemblyType
	{
		public NEditorsLoadAssemblyType()
		{}
	}
	#endregion
}
