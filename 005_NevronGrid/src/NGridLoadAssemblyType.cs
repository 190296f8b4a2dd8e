/*
 * Declares an empty public class with only a parameterless constructor.
 */
using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	public class NGridLoadAssemblyType
	{
		public NGridLoadAssemblyType()
		{
		}
	}
}
