namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the menu options page uses for the image info's own fields.
	/// </summary>
	public partial class NDrawImageInfo
	{
		internal ref float lI11ll1ll { get { return ref m_Alpha; } }
		internal ref ImageDrawMode l1IIIl1lI { get { return ref m_DrawMode; } }
		/// <summary>A disabled image is drawn in gray scale.</summary>
		internal ref bool l1l1Il1l1I { get { return ref m_Disabled; } }
	}
}
