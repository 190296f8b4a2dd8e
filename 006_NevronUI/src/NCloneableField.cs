using System;

namespace Nevron.UI
{
	/// <summary>
	/// Marks a field that NUISystem copies from one object to another.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field)]
	public sealed class NCloneableField : Attribute
	{
	}

	/// <summary>
	/// Marks a field that NUISystem leaves out when it copies all fields.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field)]
	public sealed class NNonCloneableField : Attribute
	{
	}
}
