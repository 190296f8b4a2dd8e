using System;

namespace Nevron.UI
{
	/// <summary>
	/// Marks a member as browsable (or not) in the property grid at run time.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Event | AttributeTargets.Field, Inherited = true)]
	public sealed class NRunTimeBrowsableAttribute : Attribute
	{
		public NRunTimeBrowsableAttribute(bool browsable)
		{
			m_Browsable = browsable;
		}

		public bool Browsable
		{
			get { return m_Browsable; }
		}

		readonly bool m_Browsable;
	}

	/// <summary>
	/// Marks a member as browsable (or not) in the property grid at design time only.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Event | AttributeTargets.Field, Inherited = true)]
	public sealed class NDesignOnlyBrowsableAttribute : Attribute
	{
		public NDesignOnlyBrowsableAttribute(bool browsable)
		{
			m_Browsable = browsable;
		}

		public bool Browsable
		{
			get { return m_Browsable; }
		}

		readonly bool m_Browsable;
	}
}
