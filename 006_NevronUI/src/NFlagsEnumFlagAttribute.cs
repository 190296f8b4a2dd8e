using System;

namespace Nevron.UI
{
	/// <summary>
	/// Marks an enum or an enum field that is used as a flag in a bit operation.
	/// This is useful for classes that use that provides GUI interface for setting
	/// system types, such as  a property grid.
	/// </summary>
	/// <remarks>
	/// This attribute operates in the following way:
	/// - If placed on an enum type, all the flags of the enum are treated as flags, 
	/// and values of the enum type can be selected with single selection controls
	/// - If placed on an enum, only the flags with this attribute are treated as flags
	/// and values of the enum type can be selected with multiple selection controls
	/// </remarks>
	[AttributeUsage(AttributeTargets.Enum | AttributeTargets.Field)]
	public class NFlagsEnumFlagAttribute : Attribute
	{
		/// <summary>
		/// Default constructor
		/// </summary>
		public NFlagsEnumFlagAttribute()
		{
		}
	}
}
