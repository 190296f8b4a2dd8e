using System.Collections;

namespace Nevron.UI
{
	/// <summary>
	/// Holds theme parts by their integer keys together with a color table.
	/// </summary>
	internal class NThemePartCollection
	{
		// Fields
		internal Hashtable m_Parts;
		internal NColorTable m_ColorTable;

		internal NThemePartCollection()
		{
			m_Parts = new Hashtable();
			m_ColorTable = null;
		}

		// Methods
		internal void SetPart(int key, NThemePart part)
		{
			if (m_Parts.ContainsKey(key))
			{
				m_Parts[key] = part;
				return;
			}

			m_Parts.Add(key, part);
		}

		/// <summary>
		/// An unknown key gives null rather than an exception.
		/// </summary>
		internal NThemePart GetPart(int key)
		{
			if (!m_Parts.ContainsKey(key))
				return null;

			return (NThemePart) m_Parts[key];
		}
	}
}
