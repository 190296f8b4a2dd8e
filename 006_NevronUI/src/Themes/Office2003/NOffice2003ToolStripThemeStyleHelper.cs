using Nevron.GraphicsCore;

namespace Nevron.UI.Themes.Office2003
{ 
	#region NOffice2003ToolStripThemeStyleHelper

	/// <summary>
	///  Implements IStyleHelper for the Office 2003 Default ToolStrip Style
	/// </summary>
	internal class NOffice2003ToolStripThemeStyleHelper : NOffice2003ThemeStyleHelper
	{
		#region Constructors

		/// <summary>
		/// Tool strip helper for the Office 2003 theme; it adds no members of its own to the Office
		/// 2003 helper.
		/// </summary>
		public NOffice2003ToolStripThemeStyleHelper(int classId) : base(classId)
		{
		}

		#endregion
	}

	#endregion
}
