using System.ComponentModel;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The tab strip's tooltip switch, and the other names the layout, renderer and tab control
	/// use for the strip's own fields.
	/// </summary>
	public partial class NTabStrip
	{
		/// <summary>
		/// Gets or sets whether a hovered tab shows its tooltip text.
		/// </summary>
		[DefaultValue(true)]
		public bool ShowToolTips
		{
			get
			{
				return m_bShowToolTips;
			}
			set
			{
				m_bShowToolTips = value;
			}
		}

		internal bool m_bShowToolTips = true;
		/// <summary>The TextRenderingHint the tab texts are drawn with (0, the system default).</summary>
		internal int m_nTextRenderingHint;
		internal bool m_bShowControlBox;
		/// <summary>How far the tab texts turned by -90 degrees are moved right; nothing sets it.</summary>
		internal int TotalTabsOffset;

		internal ref int m_iHPadding { get { return ref m_iTabWidthPadding; } }
		internal ref int m_iVPadding { get { return ref m_iTabHeightPadding; } }
		internal ref int m_iMaximumTabWidth { get { return ref m_iMaxSize; } }
		internal ref int m_iTextFormat { get { return ref m_iDrawTextFlags; } }
		/// <summary>The scroll offset of the first tab (0 or negative).</summary>
		internal ref int m_iTabInset { get { return ref m_iFirstTabStart; } }
		internal static ref int ms_iImageTextSpace { get { return ref s_iDefaultPadding; } }
		internal bool ShowFocusRects { get { return ShowFocusRect; } }
	}
}
