using System;

namespace Nevron.UI
{
	/// <summary>
	/// The render options of a text content (NTextInfo).
	/// </summary>
	[Serializable]
	public class NTextRenderOptions : NUIAttribute
	{
		public NTextRenderOptions()
		{
		}
	}
}
