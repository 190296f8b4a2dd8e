/*
 * Office 2003 base class for theme style helpers; it adds the resolved color scheme that
 * NOffice2003Theme copies into each helper it creates.
 */
using Nevron.GraphicsCore;

namespace Nevron.UI.Themes.Office2003
{
	#region NOffice2003ThemeStyleHelper

	/// <summary>
	/// Implements IStyleHelper for the Office 2003 Theme.
	/// </summary>
	internal class NOffice2003ThemeStyleHelper : NThemeStyleHelper
	{
		#region Constructors

		internal NOffice2003ThemeStyleHelper(int classId) : base(classId)
		{
		}

		#endregion

		#region Fields

		internal ColorScheme m_ThemeColorScheme;

		#endregion
	}

	#endregion
}
