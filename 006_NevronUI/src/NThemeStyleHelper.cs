using System;
using System.Drawing;

namespace Nevron.UI
{
	#region NThemeStyleHelper

	/// <summary>
	/// Base class for the helpers that supply the styles and colors of a theme class.
	/// </summary>
	public abstract class NThemeStyleHelper
	{
		#region Constructors

		/// <summary>
		/// Base class for per-class helpers that supply styles, colour tables and colour hints to a
		/// theme.
		/// </summary>
		public NThemeStyleHelper()
		{
		}

		public NThemeStyleHelper(int classId) : this()
		{
			m_ClassId = classId;
		}

		#endregion

		#region Virtual Methods

		public virtual NUIStyle GetUIStyle(int stateId)
		{
			return null;
		}

		public virtual void FillColorTable(NColorTable table)
		{
		}

		public virtual Color GetColorHint(ColorHint hint, NPartStateInfo info)
		{
			return Color.Empty;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the class id.
		/// </summary>
		public int Class
		{
			get
			{
				return m_ClassId;
			}
		}

		/// <summary>
		/// Gets or sets the current part id.
		/// </summary>
		public int Part
		{
			get
			{
				return m_Part;
			}
			set
			{
				m_Part = value;
			}
		}

		#endregion

		#region Fields

		/// <summary>
		/// Set by the theme before each GetUIStyle call to name the part being styled.
		/// </summary>
		internal int m_Part;
		internal int m_ClassId;
		[NonSerialized]
		internal INTheme m_Theme;

		#endregion
	}

	#endregion
}
