using System.Collections;
using System.Drawing;

namespace Nevron.UI.Themes.System
{
	/// <summary>
	/// The glyph classes the system theme keeps renderer descriptors for.
	/// </summary>
	public enum NGlyphObjectClass
	{
		Container
	}

	/// <summary>
	/// The glyph parts of a glyph renderer descriptor.
	/// </summary>
	public enum NGlyphPart
	{
		Checked_Checked,
		TrayArrow
	}

	/// <summary>
	/// Describes how the system theme renders the glyphs of a class: one part descriptor per glyph part.
	/// </summary>
	internal class NSystemGlyphRendererDescriptor
	{
		internal Hashtable m_HashParts = new Hashtable();
	}

	/// <summary>
	/// Describes one glyph part: the size it needs.
	/// </summary>
	internal class NSystemGlyphPartRendererDescriptor
	{
		internal Size m_RequiredSize;
	}
}
