namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the menu windows, their renderer and the options page use for the menu
	/// options' own fields.
	/// </summary>
	public partial class NMenuOptions
	{
		/// <summary>The animation a menu with these options opens with.</summary>
		internal MenuAnimation m_Animation;
		internal ref NDrawImageInfo Image { get { return ref m_BackgroundImageInfo; } }
		internal ref bool UseColumn { get { return ref m_ImageSpace; } }
		internal ref bool m_bDrawImageSkin { get { return ref m_ImageSpace; } }
		internal ref bool ShowCheckMark { get { return ref m_ImageAndCheck; } }
		internal ref bool m_bImageSkin { get { return ref m_ImageAndCheck; } }
		internal ref bool ShowColumn { get { return ref m_ColumnOnLeft; } }
		internal ref bool m_bImageAlignment { get { return ref m_ColumnOnLeft; } }
		internal ref System.Drawing.Size CustomImageSize { get { return ref m_ImageSize; } }
		internal ref System.Drawing.Size m_szImage { get { return ref m_ImageSize; } }
		internal ref System.Drawing.Size m_szArrow { get { return ref m_CommandSize; } }
		internal ref bool m_bAdjustLocation { get { return ref m_FitInWorkingArea; } }
		internal ref bool m_drawShadow { get { return ref m_Shadow; } }
		internal ref bool m_ShowShadow { get { return ref m_Shadow; } }
	}
}
