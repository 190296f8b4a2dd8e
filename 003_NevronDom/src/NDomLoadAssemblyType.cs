using System;

namespace Nevron.Dom
{
	/// <summary>
	/// Type residing in the assembly, used to reference and load it.
	/// </summary>
	public class NDomLoadAssemblyType
	{
		#region Hidden Constructor

		public NDomLoadAssemblyType()
		{}

		#endregion
	}
}
