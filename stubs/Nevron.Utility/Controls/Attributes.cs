// Stand-in for outside Nevron.Utility code: the marker attribute the controls library (008) puts on
// members that an obfuscator should leave readable. It carries its flag and does nothing else.
using System;

namespace Nevron.Utility
{
	[AttributeUsage(AttributeTargets.All, Inherited = false)]
	public sealed class NObfuscatorVisibleAttribute : Attribute
	{
		public NObfuscatorVisibleAttribute(bool visible)
		{
			m_Visible = visible;
		}

		public bool Visible
		{
			get { return m_Visible; }
		}

		readonly bool m_Visible;
	}
}
