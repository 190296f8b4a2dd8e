namespace Nevron.UI
{
	/// <summary>
	/// Class denoting that a type should be loaded from a specified assembly
	/// </summary>
	public class NUILoadAssemblyType
	{
		/// <summary>
		/// Marker type with no members.
		/// </summary>
		public NUILoadAssemblyType()
		{
		}
	}
}
