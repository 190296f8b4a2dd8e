/*
 * Holds a font's name, size and style as serializable values and builds a GDI+ Font from them on
 * demand, plus validity and TrueType flags that the font list renderer reads.
 */
using System;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a font description.
	/// </summary>
	[Serializable]
	public class NFontInfo
	{
		#region Constructors & Destructor

		public NFontInfo(string name, float size, FontStyle style)
		{		
			m_Name = name;
			m_Size = size;
			m_Style = style;
		}

		#endregion

		#region Methods

		/// <summary>
		/// Creates a new Font on each call, so the caller owns it and must dispose it, as the font
		/// list renderer does right after drawing.
		/// </summary>
		public Font CreateFont()
		{
			return new Font(m_Name, m_Size, m_Style);
		}

		#endregion

		#region Properties

		public FontStyle Style
		{
			get
			{
				return m_Style;
			}
			set
			{
				m_Style = value;
			}
		}
		public float Size
		{
			get
			{
				return m_Size;
			}
			set
			{
				// Rejects zero and negative sizes alike, so a size set through this property is
				// always above zero.
				if(value <= 0) throw new ArgumentException("Font size may not be zero!");
				m_Size = value;
			}
		}
		public string Name
		{
			get
			{
				return m_Name;
			}
			set
			{
				// A null name is refused here.
				if(value == null) throw new ArgumentNullException("Name");
				m_Name = value;
			}
		}
		/// <summary>
		/// Gets whether the font is a TrueType font.
		/// </summary>
		public bool IsTruetypeFont
		{
			get
			{
				return m_bTrueType;
			}
		}
		#endregion

		#region Fields

		internal string m_Name;
		internal FontStyle m_Style;
		internal float m_Size;
		internal bool m_bValid;
		internal bool m_bTrueType;
		#endregion
	}
}
