using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The flags the tab strip's layout sets on a tab, and the other names its callers use for
	/// the tab's own fields.
	/// </summary>
	public partial class NTab
	{
		/// <summary>Set by the layout on the first and the last tab of the strip.</summary>
		internal bool IsFirst;
		internal bool IsLast;
		/// <summary>A tab that measures and draws itself.</summary>
		internal bool IsCustom;
		/// <summary>The text's right edge before italic overhang, set by the layout.</summary>
		internal int RightWithoutItalic;
		/// <summary>Set while the mouse was pressed on this tab.</summary>
		internal bool m_bCapturedMouse;

		/// <summary>A tab is shown unless the layout clipped it.</summary>
		internal bool m_bShowing { get { return !m_bClipped; } }
		internal ref bool m_bLastTab { get { return ref IsLast; } }
		/// <summary>The tabs stand in one row, so the row ends at the last tab.</summary>
		internal ref bool m_bRowEnd { get { return ref IsLast; } }
		internal ref bool m_bCustomDevice { get { return ref IsCustom; } }

		internal ref Rectangle Rect { get { return ref m_Bounds; } }
		internal ref Rectangle m_Rect { get { return ref m_Bounds; } }
		internal ref Rectangle m_BoundingRect { get { return ref m_Bounds; } }
		internal ref Rectangle SourceRect { get { return ref m_LayoutBounds; } }
		internal ref int Index { get { return ref m_iIndex; } }
		internal ref int m_ImageIndex { get { return ref m_iImageIndex; } }
		internal ref object m_Object { get { return ref m_Param; } }
		internal ref string m_ToolTip { get { return ref m_sTooltipText; } }
		internal ref string m_ToolTipText { get { return ref m_sTooltipText; } }
		internal ref bool m_bHot { get { return ref m_bHovered; } }
	}
}
